' Builds two client-side pieces of the Top Scores entry page: a startup script that runs the
' page's task group, and a fixed XML list of control captions. FnExecuteTask keeps the task name
' in ViewState, wraps the JavaScript that FnSplitTaskGrp returns in a script block registered to
' run at page startup, and then calls AsgnEntColintoStorage. FnXMLforCaption uses no page state
' and returns the same document on every call.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports TTDataAccess.TTDbAccess
Imports System.Web.HttpServerUtility
Imports THEMEPROCBS.ApplicationGlobal
Imports TTDateWeb.DateWeb
Imports TTDataAccess
Imports DAL_INTACCTS
Imports System.Text
Imports System.Web
Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page
   
    ''' <summary>
    ''' IsFromPB only chooses which startup-script key is used; the script text is the same either
    ''' way.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim ScriptString As String
            ' ViewState keeps the task name across postbacks of this page, so later requests can
            ' read ScrTaskName without looking it up again.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

            If ViewState("ScrTaskName") <> "" Then
                ' The text from FnSplitTaskGrp goes between the script tags unchanged, so it must
                ' already be valid JavaScript.
                ScriptString = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    ' ASP.NET keeps only the first script registered under a given key in one
                    ' request, so a repeat call here adds nothing. The separate key below lets
                    ' both scripts appear on the same page.
                    RegisterStartupScript("ExecuteTask", ScriptString)
                Else
                    RegisterStartupScript("DefaultExecuteTask", ScriptString)
                End If
                Dim TaskData1 As String = FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' This runs only when a task name was found, and only after the script has been
                ' registered.
                AsgnEntColintoStorage()
            End If
        Catch
            ' The exception is rethrown unchanged, so callers see the original error and stack.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns 18 Table entries under a DETAIL root. The 1000 passed to the StringBuilder is only
    ''' its starting capacity, and it grows to fit the longer literal.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Dim xmlstr As StringBuilder = New StringBuilder(1000)
            ' Each Table pairs a control name with its caption. An ampersand in a caption must
            ' stay escaped as &amp; or the XML will not parse.
            xmlstr.Append("<DETAIL>  <Table>    <PageCtlName>AmountSaction</PageCtlName>    <PageCtlCaption>Amount Sactioned</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AwardGiven</PageCtlName>    <PageCtlCaption>Award Given</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Board</PageCtlName>    <PageCtlCaption>Board</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch</PageCtlName>    <PageCtlCaption>Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstitName</PageCtlName>    <PageCtlCaption>Name of the institution </PageCtlCaption>  </Table>  <Table>    <PageCtlName>MarksObtain</PageCtlName>    <PageCtlCaption>Marks Obtained</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrID</PageCtlName>    <PageCtlCaption>OprBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PaymentDt</PageCtlName>    <PageCtlCaption>Payment Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Percentge</PageCtlName>    <PageCtlCaption>Percentage(%)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Top Scores</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Rank</PageCtlName>    <PageCtlCaption>Rank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RepBy</PageCtlName>    <PageCtlCaption>Represented By(Delegate Name)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SlNo</PageCtlName>    <PageCtlCaption>SL.No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>StudName</PageCtlName>    <PageCtlCaption>Name of the student</PageCtlCaption>  </Table>  <Table>    <PageCtlName>VouchrNo</PageCtlName>    <PageCtlCaption>Voucher No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>WheReject</PageCtlName>    <PageCtlCaption>Whether Rejected</PageCtlCaption>  </Table>  <Table>    <PageCtlName>YrPass</PageCtlName>    <PageCtlCaption>Month &amp; Year of Passing</PageCtlCaption>  </Table></DETAIL>")
            Return (xmlstr.ToString)
        Catch
            Throw

        End Try
    End Function

    '***************************************************************************************************
    'About         Execute server tasks
    '***************************************************************************************************
    Private Function FnExeCuteServerTasks(ByVal TaskName As String) As Object


    End Function
   
End Class
