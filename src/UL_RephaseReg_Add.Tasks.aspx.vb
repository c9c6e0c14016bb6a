' Adds screen-task handling and caption data to the UL_RephaseReg_Add page. FnExecuteTask reads
' the screen's task name, wraps the task-group text from FnSplitTaskGrp in a script block
' registered to run at page startup, then calls FnSplitTaskGrp again with no prefix and
' AsgnEntColintoStorage. FnXMLforCaption returns a fixed XML document that pairs each page control
' name with its display caption.
Imports THEMEPROCBS.ServerTasks
Imports ProcReusable
Imports ILDBO = Thememanager.BusinessServices
Partial Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

#Region "Function to Execute the Javascript Tasks related to the screen"
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The task name is kept in ViewState, so it survives postbacks and the later steps
            ' read it from there rather than looking it up again.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' When the task name is empty, no script is registered and neither FnSplitTaskGrp nor
            ' AsgnEntColintoStorage runs.
            If ViewState("ScrTaskName") <> "" Then
                Dim strStartScript As String
                strStartScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' ASP.NET registers a startup script once per key, so the two keys let a call with
                ' IsFromPB and one without it each emit a script in the same request; a second
                ' call with the same key is ignored.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strStartScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strStartScript)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Function to send XML-structure of Page fields to Manage Caption Language"
    ''' <summary>
    ''' Each Table element holds one PageCtlName and its PageCtlCaption, listed alphabetically by
    ''' control name, and the PGCaption entry carries the page title "Rephasement Register".
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>Amt_Rephased</PageCtlName>    <PageCtlCaption>Amount Rephased</PageCtlCaption>  </Table>  <Table>    <PageCtlName>As_On_Date</PageCtlName>    <PageCtlCaption>As On Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch_Id</PageCtlName>    <PageCtlCaption>Branch Id</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Rephasement</PageCtlName>    <PageCtlCaption>Date Of Rephasement</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HdnBrId</PageCtlName>    <PageCtlCaption>HdnBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Int_Penalty_Chages_Paid</PageCtlName>    <PageCtlCaption>Whether Upto Interest Penalty Charges Paid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LANo</PageCtlName>    <PageCtlCaption>LANo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Loan_Acc_No</PageCtlName>    <PageCtlCaption>Loan Acc No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Manager_Provide_Loan</PageCtlName>    <PageCtlCaption>Manager Who Originally Provide The Loan</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Name_Of_The_Borrower</PageCtlName>    <PageCtlCaption>Name Of The Borrower</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Org_Repay_Period</PageCtlName>    <PageCtlCaption>Original Repayment Period</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Org_Sanction_Amt</PageCtlName>    <PageCtlCaption>Original Sanction Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Rephasement Register</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Prin_Bal_OutStanding</PageCtlName>    <PageCtlCaption>Principal Balance OutStanding</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Product_Name</PageCtlName>    <PageCtlCaption>Product Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Rat_Of_Int_Rephase</PageCtlName>    <PageCtlCaption>Rate Of Interest at the Time Of Rephasement</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Reason_Rephase</PageCtlName>    <PageCtlCaption>Reason For Rephasement</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Rephase_Period</PageCtlName>    <PageCtlCaption>Rephasement Period</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>Serial No</PageCtlCaption>  </Table></DETAIL>"
        Catch
            ' The bare Throw passes the exception on to the caller with its original stack trace.
            Throw
        End Try
    End Function
#End Region

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class
