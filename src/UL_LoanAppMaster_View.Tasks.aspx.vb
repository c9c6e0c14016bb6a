' Sends the page's field values to the objOMan object and reads its reply back, with each of three
' entry points making one such round trip. Each stamps evDateTime with the current date and time,
' turns ColnEntVar and dsFlds into XML, and passes it to objOMan. The returned array holds the
' caller's result in element 0 and reply XML in element 1, which is loaded back into the same
' fields. FnExecuteTask then reads evTaskName from the refreshed fields and turns it into a client
' startup script and server-side task calls.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports TDataObjects.TDValueList
Imports TDataObjects.TDFields

Imports System
Imports System.Web
Imports Microsoft.VisualBasic
Imports System.Web.HttpServerUtility
Imports Global_asax

Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Round trip through FnSetToDB, so FnAssignToDataset runs first to fill the fields that get
    ''' serialized. The return value is set before FnExecuteTask runs, so the task step cannot
    ''' change it.
    ''' </summary>
    Public Function FnPrintValues()
        Dim strsearch() As String

        Try
            FnAssignToDataset()

            ' Date and time are joined by two spaces; a time of day of 14:05:09.5 renders as
            ' "14:05:09.5000000" after the formatted date.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strsearch = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply must be loaded before FnExecuteTask, since that method reads evTaskName
            ' from these refreshed fields rather than from what was sent.
            objXmlMsg.FuncGetXMLString(strsearch(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strsearch(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Same sequence as FnPrintValues, but FnCallFrmUIEvent also receives the name of the control
    ''' and event that triggered the call.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strsearch() As String

        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strsearch = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strsearch(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strsearch(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other two entry points, this does not call FnAssignToDataset, so it serializes
    ''' whatever dsFlds and ColnEntVar already hold.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim strsearch() As String

        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strsearch = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strsearch(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = strsearch(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a pipe-separated task list and works in one of two modes chosen by FnName. With
    ''' FnName "FnExecuteTasks" and Value "A|B" it returns
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName it calls
    ''' FnExeCuteServerTasks once per name and leaves StrFunc unassigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim k, l As Integer
        Dim arrName() As String
        Dim StrFunc As String
        Try
            arrName = Split(Value, "|")
            l = arrName.Length - 1
            For k = 0 To l
                If FnName <> "" Then
                    StrFunc = StrFunc & FnName & "('" & arrName(k) & "');"
                Else

                    FnExeCuteServerTasks(arrName(k))

                End If

            Next
            Return StrFunc
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Dim strScript As String
        Try

            ' Kept in ViewState, so the task list stays with the page across postbacks.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' With no task name, no script is registered and no server task or storage step runs.
            If ViewState("ScrTaskName") <> "" Then

                strScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"

                ' The two keys let an ordinary call and a call flagged IsFromPB each register a
                ' script in the same request; a second registration under the same key is ignored.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If


                ' Second pass over the same list with an empty function name, which runs each task
                ' on the server instead of building script.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                ' Runs only when at least one task name was present.
                AsgnEntColintoStorage()

            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fixed XML with one Table entry per page control, pairing a control name with its caption.
    ''' Most captions equal the control name; PGCaption and Pupose_Of_Loan have their own text.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>Address</PageCtlName>    <PageCtlCaption>Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMOUNT_Applied</PageCtlName>    <PageCtlCaption>AMOUNT_Applied</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMOUNT_Recommended</PageCtlName>    <PageCtlCaption>AMOUNT_Recommended</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Amount_Sanctioned</PageCtlName>    <PageCtlCaption>Amount_Sanctioned</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BCSReceivedOn</PageCtlName>    <PageCtlCaption>BCSReceivedOn</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch_ID</PageCtlName>    <PageCtlCaption>Branch_ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Customer_ID</PageCtlName>    <PageCtlCaption>Customer_ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Despatch</PageCtlName>    <PageCtlCaption>Dat_Of_Despatch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Query_Raised</PageCtlName>    <PageCtlCaption>Dat_Of_Query_Raised</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_RemainderBCS</PageCtlName>    <PageCtlCaption>Dat_Of_RemainderBCS</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_RemainderEUC</PageCtlName>    <PageCtlCaption>Dat_Of_RemainderEUC</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Reply_Received</PageCtlName>    <PageCtlCaption>Dat_Of_Reply_Received</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Sanction</PageCtlName>    <PageCtlCaption>Dat_Of_Sanction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Date_Of_Receipt</PageCtlName>    <PageCtlCaption>Date_Of_Receipt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EMP_Name</PageCtlName>    <PageCtlCaption>EMP_Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EMP_No</PageCtlName>    <PageCtlCaption>EMP_No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EUCReceivedOn</PageCtlName>    <PageCtlCaption>EUCReceivedOn</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LoanAccNo</PageCtlName>    <PageCtlCaption>LoanAccNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Member_No</PageCtlName>    <PageCtlCaption>Member_No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Loan Application Master</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Product_ID</PageCtlName>    <PageCtlCaption>Product_ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Pupose_Of_Loan</PageCtlName>    <PageCtlCaption>Purpose Of Loan</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Query_Raised</PageCtlName>    <PageCtlCaption>Query_Raised</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Reply_Received</PageCtlName>    <PageCtlCaption>Reply_Received</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Sanction_Authority</PageCtlName>    <PageCtlCaption>Sanction_Authority</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Sector_Code_No</PageCtlName>    <PageCtlCaption>Sector_Code_No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>SI_No</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called by FnSplitTaskGrp once for each task name in the list.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class
