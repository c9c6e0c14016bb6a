' Runs the page's server round trips and turns their replies into client and server tasks. The
' execute, print, UI-event and page-init entry points each stamp "evDateTime", serialize the
' shared ColnEntVar and dsFlds state to an XML message, and send it through objOMan. Each one then
' loads the reply XML back into that same state and returns the reply's first element. After each
' round trip, FnExecuteTask reads "evTaskName", a "|"-joined list of task names, and emits a
' startup script plus a server-side pass over each name. FnXMLforCaption supplies a fixed map from
' control names to captions.
Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both IsChildPage branches do the same thing: TXTAcctID gets focus only while it is enabled,
    ''' and a disabled box gets no focus call at all.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try

            If IsChildPage Then
                If TXTAcctID.Enabled = True Then
                    SetFocus("TXTAcctID")
                End If
            Else
                If TXTAcctID.Enabled = True Then
                    SetFocus("TXTAcctID")
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteValues()
        Try

            ' The order is fixed: fill the dataset, then stamp the time, then serialize, so the
            ' outgoing message carries both the page values and the stamp.
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then TimeSpan text,
            ' e.g. a formatted date followed by "  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

            Dim strResponse() As String
            ' The response must have at least two elements: index 0 becomes the return value, and
            ' index 1 is XML decoded back into ColnEntVar and dsFlds.
            strResponse = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strResponse(0)

            ' This runs after the reply is loaded, so the "evTaskName" it reads is the one the
            ' server returned, not the one sent.
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows exactly the same assign, stamp, send, decode and task steps as FnExecuteValues.
    ''' </summary>
    Public Function FnPrintValues() As Object
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

            Dim strResponse() As String
            strResponse = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

            Dim strResponse() As String
            ' The control and event names travel alongside the message so FnCallFrmUIEvent knows
            ' which UI event fired.
            strResponse = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strResponse(0)

            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    Public Function FnPageInitFuncs() As String
        Try
            ' Unlike the other entry points, this does not call FnAssignToDataset first, so the
            ' message carries whatever ColnEntVar and dsFlds hold at page init.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

            Dim strResponse() As String
            strResponse = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' There are two modes. With a non-empty FnName it builds script calls, e.g. Value "A|B" with
    ''' "FnExecuteTasks" yields "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName it
    ''' passes each name to FnExeCuteServerTasks and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim i, j As Integer
            Dim tempArray() As String
            tempArray = Split(Value, "|")
            j = tempArray.Length - 1
            For i = 0 To j
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & tempArray(i) & "');"
                Else
                    FnExeCuteServerTasks(tempArray(i))
                End If
            Next i
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Under loose comparison, a missing ViewState entry (Nothing) equals "", so the script
            ' and server pass are skipped when no task name came back.
            If ViewState("ScrTaskName") <> "" Then
                Dim strScript As String
                strScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' IsFromPB picks the script key, so both an "ExecuteTask" and a
                ' "DefaultExecuteTask" script can be registered in one request. A second
                ' registration under the same key is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If

                ' The same name list is walked again in server mode, and the entity collection is
                ' stored only after those per-name calls.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    Function FnXMLforCaption() As String
        Try
            ' Each Table pairs a PageCtlName with a caption, and PGCaption supplies the page
            ' title. LienAcctID reuses the caption "AcctID", so two controls show the same label.
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>AcctID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Address</PageCtlName>    <PageCtlCaption>Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BankName</PageCtlName>    <PageCtlCaption>Bank Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BranchName</PageCtlName>    <PageCtlCaption>Branch Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BTNInterestParameters</PageCtlName>    <PageCtlCaption>InterestParameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfExpiry</PageCtlName>    <PageCtlCaption>Date Of Expiry</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfSanction</PageCtlName>    <PageCtlCaption>Date Of Sanction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DODUnderLein</PageCtlName>    <PageCtlCaption>DODUnderLein</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ExpiryDate</PageCtlName>    <PageCtlCaption>ExpiryDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNAdddressReadOnly</PageCtlName>    <PageCtlCaption>HDNAdddressReadOnly</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNAddress</PageCtlName>    <PageCtlCaption>HDNAddress</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterestParameters</PageCtlName>    <PageCtlCaption>InterestParameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>JVNO</PageCtlName>    <PageCtlCaption>JV NO</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienAcctID</PageCtlName>    <PageCtlCaption>AcctID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienBrID</PageCtlName>    <PageCtlCaption>BrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienDetails</PageCtlName>    <PageCtlCaption>LienDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienLoanAmount</PageCtlName>    <PageCtlCaption>LoanAmount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienPrdID</PageCtlName>    <PageCtlCaption>PrdID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LienROI</PageCtlName>    <PageCtlCaption>LienROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LoanAmount</PageCtlName>    <PageCtlCaption>Loan Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LODNo</PageCtlName>    <PageCtlCaption>LODNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpeningDate</PageCtlName>    <PageCtlCaption>OpeningDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrID</PageCtlName>    <PageCtlCaption>OprBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Loan Of Security</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PurchaseDetails</PageCtlName>    <PageCtlCaption>PurchaseDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>Rate Of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SecurityDetails</PageCtlName>    <PageCtlCaption>SecurityDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransactionDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table></DETAIL>"

        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function


End Class
