' Handles the "File Review upto 15 lakhs" entry page: it gathers field values, sends them to an
' outside handler and shows the result. Each public entry point (save, print, UI event, page init)
' follows the same round trip: it stamps evDateTime, serializes ColnEntVar and dsFlds to XML, and
' passes that XML to an objOMan method. It then parses element 1 of the reply back into the same
' shared state and returns element 0. FnExecuteTask then reads evTaskName from that refreshed
' state, so it must run after the reply has been parsed.
Imports System.Data
Imports System
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Language code passed to the error-message lookup in the TextChanged handler.
    ''' </summary>
    Dim strlang As String
    Private StrRtnErrMsg As String
    ''' <summary>
    ''' Passed with StrRtnErrMsg on every reply parse, so both are shared by all four round-trip
    ''' methods.
    ''' </summary>
    Private StrDetXmlSchema As String
    Private dsFlds As DataSet
    ''' <summary>
    ''' Entity collections that are serialized together with dsFlds on each request and refilled
    ''' from each reply.
    ''' </summary>
    Private ColnEntVar() As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Returns element 0 of the handler's reply. Element 1 is the XML that is parsed back into
    ''' ColnEntVar and dsFlds before FnExecuteTask reads evTaskName from them.
    ''' </summary>
    Public Function FnExecuteValues() As Object
        Try
            FnAssignToDataset()

            ' Timestamp is the date in Global_asax.DateFormat, two spaces, then TimeSpan text,
            ' e.g. "<date>  14:05:09.1234567".
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The override flag goes through CStr here, so it arrives as "True" or "False",
            ' whereas the UI-event and init calls pass the Boolean itself.
            Dim AAryRtnMsg() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(AAryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = AAryRtnMsg(0)
            FnExecuteTask()
        Catch
            ' The bare Throw rethrows with the original stack, so callers such as the TextChanged
            ' handler see the real failure.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the same steps and the same FnSetToDB call as FnExecuteValues, so the two differ only
    ''' in where they are called from.
    ''' </summary>
    Public Function FnPrintValues() As Object
        Try
            FnAssignToDataset()

            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim AAryRtnMsg() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(AAryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = AAryRtnMsg(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes the control and event names with the serialized state. The TextChanged handler treats
    ''' a return of "-1" as the normal path and any other value as a message to show.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim AAryRtnMsg() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AAryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = AAryRtnMsg(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other round trips, this does not call FnAssignToDataset first, so it serializes
    ''' whatever ColnEntVar and dsFlds already hold.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim AAryRtnMsg() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AAryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = AAryRtnMsg(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Has two modes. With FnName set, it returns JavaScript calls, e.g. "A|B" with
    ''' "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". With FnName empty, it
    ''' calls FnExeCuteServerTasks for each name and returns Nothing, because AryRtn is never
    ''' assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim AryRtn As String
        Try

            Dim StrArrList() As String
            Dim AryCnt, i As Integer
            StrArrList = Split(Value, "|")
            AryCnt = StrArrList.Length - 1
            For i = 0 To AryCnt
                If FnName <> "" Then
                    ' Task names are placed inside single quotes without escaping, so a name
                    ' holding a quote would break the generated script.
                    AryRtn = AryRtn & FnName & "('" & StrArrList(i) & "');"
                Else
                    FnExeCuteServerTasks(StrArrList(i))
                End If
            Next
            Return AryRtn
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim TmpStr As String
        Try
            ' The task list is kept in ViewState, so the later server-side pass reads the same
            ' value that produced the script.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                TmpStr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    ' ASP.NET registers a startup script only once per key. The two keys let a
                    ' postback-driven call and a default call each add their own block in one
                    ' request.
                    RegisterStartupScript("ExecuteTask", TmpStr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", TmpStr)
                End If
                ' The second pass over the same list, with an empty function name, runs the
                ' server-side step for each task after the client script is queued.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML list of 24 Table entries, each pairing a page control name with its
    ''' display caption. The PGCaption entry carries the page title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>" & _
                "  <Table>" & _
                "    <PageCtlName>AcctID</PageCtlName>" & _
                "    <PageCtlCaption>AccountNo</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>AsOnDate</PageCtlName>" & _
                "    <PageCtlCaption>As On Date</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>BalOs</PageCtlName>" & _
                "    <PageCtlCaption>BalOs</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>BrID</PageCtlName>" & _
                "    <PageCtlCaption>BranchID</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>ComplianceOfLSOConditions</PageCtlName>" & _
                "    <PageCtlCaption>Compliance Of LSO Conditions</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>DateOFAvailment</PageCtlName>" & _
                "    <PageCtlCaption>Date OF Availment</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>DateOfPostSanctionVisitbyBranch</PageCtlName>" & _
                "    <PageCtlCaption>Date Of Post Sanction Visit by Branch</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>DateOfReview</PageCtlName>" & _
                "    <PageCtlCaption>Date Of Review</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>DateOfSubmission</PageCtlName>" & _
                "    <PageCtlCaption>Date Of Submission</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>GeneralRemarks</PageCtlName>" & _
                "    <PageCtlCaption>General Remarks</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>LoanNoRefereceNo</PageCtlName>" & _
                "    <PageCtlCaption>LoanNo RefereceNo</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>LoanSanctioned</PageCtlName>" & _
                "    <PageCtlCaption>Loan Sanctioned</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>LSONo</PageCtlName>" & _
                "    <PageCtlCaption>LSONo</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>NameOfGuarantor</PageCtlName>" & _
                "    <PageCtlCaption>Name Of Guarantor</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>NameOfTheParty</PageCtlName>" & _
                "    <PageCtlCaption>Name Of The Party</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>NewReviewDateOn</PageCtlName>" & _
                "    <PageCtlCaption>New Review Date On</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>OprBrId</PageCtlName>" & _
                "    <PageCtlCaption>OprBrId</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>PGCaption</PageCtlName>" & _
                "    <PageCtlCaption>File Review upto 15 lakhs</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>PrdID</PageCtlName>" & _
                "    <PageCtlCaption>Name OF the Product</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>RepaymentPerformance</PageCtlName>" & _
                "    <PageCtlCaption>Repayment Performance</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>SecurityDetails</PageCtlName>" & _
                "    <PageCtlCaption>SecurityDetails</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>SlNo</PageCtlName>" & _
                "    <PageCtlCaption>SlNo</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>SubmissonBCSEUC</PageCtlName>" & _
                "    <PageCtlCaption>SubmissonBCS/EUC</PageCtlCaption>" & _
                "  </Table>" & _
                "  <Table>" & _
                "    <PageCtlName>TotalDue</PageCtlName>" & _
                "    <PageCtlCaption>Total Due</PageCtlCaption>" & _
                "  </Table>" & _
                "</DETAIL>"
        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
    Private Sub TXTAcctID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTAcctID.TextChanged
        Dim AryMsg As Object, StrScript As String
        Try

            ' Attaches the client start hook to the textbox before the round trip runs.
            TXTAcctID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            AryMsg = FnUIEventRtnFuncs("TXTAcctID", "TextChanged")

            ' Any result other than "-1" is shown as a message. ViewState then records the source
            ' control as "True#TXTAcctID", and the handler leaves before the fields are refreshed.
            If AryMsg <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTAcctID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' Normal path: copies the reply's values back to the page and session. It then runs
            ' any script the handler placed in evOMSplValue and returns focus to the textbox.
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("TXTAcctID", StrScript)
            End If
            SetFocus("TXTAcctID")
        Catch Excp As Exception
            ' Errors are published, turned into a message in the page language stored in Session,
            ' and the user is sent to the shared error page.
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
