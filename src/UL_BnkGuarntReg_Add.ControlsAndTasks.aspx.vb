' Holds the shared plumbing of the bank guarantee register add page: resetting the page dataset
' dsFlds, switching between key-field and detail-field entry, and round-tripping dsFlds to
' objOMan. Each round trip copies the controls into dsFlds (except at page init), stamps
' evDateTime, serializes dsFlds with objXmlMsg, sends it, and parses the returned XML back into
' dsFlds before acting on it. FnExecuteTask then reads evTaskName from the refreshed dataset. It
' emits a client script that calls FnExecuteTasks once per pipe-separated task, and passes each
' task to the server-side task hook. Captions for the page controls come from a fixed XML string.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Partial Public Class UL_BnkGuarntReg_Add : Inherits System.Web.UI.Page
    'Variable which will tell whether the page is child screen or not

    Function FnClearDataset() As Object
        Try
            ' Resets only row 0 of each table to blanks and zeros, first adding that row when a
            ' table is empty, so later code can always address Rows(0); any further rows are left
            ' as they are.
            Dim drTBLINT_tBnkGuarntReg, drTBLCONTROL, drTBLCONTROLDEF, drTBLOMTASK As DataRow
            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                drTBLINT_tBnkGuarntReg = dsFlds.Tables("INT_tBnkGuarntReg").NewRow()
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(drTBLINT_tBnkGuarntReg)
            End If

            With dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("PrdID") = ""
                .Item("AcctID") = ""
                .Item("DCusID") = ""
                .Item("CusID") = ""
                .Item("BnkGuarntName") = ""
                .Item("BeneficiaryName") = ""
                ' Amount and period columns get 0 rather than an empty string, unlike the text and
                ' date columns.
                .Item("AmtofGuarnt") = CInt(0)
                .Item("DOIofGuarnt") = ""
                .Item("PeriodofGuarnt") = CInt(0)
                .Item("DueDateOfGuarnt") = ""
                .Item("AmtofGuarntFeePaid") = CInt(0)
                .Item("CashMargin") = CInt(0)
                .Item("CollateralSecurity") = ""
                .Item("Documents") = ""
                .Item("ReqReceivedfrmcustDate") = ""
                .Item("CollectingbackGuarntdeedDate") = ""
                .Item("issueofletterofGuarntReview") = ""
                .Item("Status") = ""
                .Item("Remark") = ""
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OprBrID") = ""
                .Item("BusnsDt") = ""
                .Item("IsRenewal") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' TBLOMTASK only gets its row ensured here; its columns are reset by
            ' ProcClearOMTaskDS, which is called after the row is added.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact, so callers
            ' see where the failure happened.
            Throw

        End Try
    End Function
    ''' <summary>
    ''' Switches the form between key entry and detail entry: True enables the detail controls and
    ''' disables the key controls, False does the reverse. On a child page every parent-form
    ''' control, key or not, is disabled regardless of the flag. Focus then moves to the first
    ''' detail or first key control unless IsSetFocus is False.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            If IsSetFocus = True Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Function FnFocusToFirstKCtl()
        Try
            ' On child and normal pages alike, focus is set only when TXTBrID is enabled.
            If IsChildPage Then
                If Me.TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            Else
                If Me.TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Saves the form through objOMan.FnSetToDB and returns element 0 of the reply, while element 1
    ''' is XML loaded back into dsFlds. The reply must be parsed before FnExecuteTask runs, since
    ''' that method reads evTaskName from the refreshed dataset.
    ''' </summary>
    Function FnExecuteValues()
        Try
            ' Copies control values into dsFlds first, so the serialized XML carries what the user
            ' entered.
            FnAssignToDataset()
            ' evDateTime is the formatted date, two spaces, then the TimeSpan time of day; a time
            ' of 14:05:09.12 yields the date text followed by 14:05:09.1200000.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim ReturnValue() As String

            ' The reply must have at least two elements, because index 1 is read without a check.
            ReturnValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnExecuteValues = ReturnValue(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as FnExecuteValues, including the FnSetToDB call.
    ''' </summary>
    Function FnPrintValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim ReturnValue() As String

            ReturnValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPrintValues = ReturnValue(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sends a UI event named by CtlName and EventName to objOMan.FnCallFrmUIEvent along with the
    ''' current form state. It then applies the returned XML and tasks in the same way as a save.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim ReturnValue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ReturnValue = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = ReturnValue(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other round trips, this one skips FnAssignToDataset, so dsFlds is sent as it
    ''' already stands, for example as FnClearDataset left it.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try
            Dim ReturnValue() As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ReturnValue = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = ReturnValue(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With a function name, it builds one client call per pipe-separated item; Value A|B with
    ''' FnName FnExecuteTasks returns FnExecuteTasks('A');FnExecuteTasks('B');. With an empty
    ''' FnName, it instead calls FnExeCuteServerTasks for each item and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StrVal() As String
            Dim TotVal, Cnt As Integer
            ' A limit of -1 keeps every piece, including empty ones between adjacent pipes.
            StrVal = Split(Value, "|", -1)
            TotVal = StrVal.Length - 1
            For Cnt = 0 To TotVal
                If FnName <> "" Then
                    FnSplitTaskGrp &= FnName & "('" & StrVal(Cnt) & "');"
                Else
                    FnExeCuteServerTasks(StrVal(Cnt))
                End If

            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs the tasks that the last reply left in evTaskName, on both client and server. The value
    ''' is kept in ViewState so it carries into later postbacks. IsFromPB selects the startup-script
    ''' key; ASP.NET registers a given key only once per page, so the two keys allow both blocks in
    ''' one request.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Me.ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim TaskItems As String
            If Me.ViewState("ScrTaskName") <> "" Then
                TaskItems = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", TaskItems)
                Else
                    RegisterStartupScript("DefaultExecuteTask", TaskItems)
                End If
                ' The server-side pass over the same task list runs after the client script is
                ' queued, and AsgnEntColintoStorage follows once every task has been handed over.
                FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns fixed XML under a DETAIL root, with one Table entry mapping each PageCtlName to its
    ''' display caption; a control without an entry here gets no caption from this string.
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtofGuarnt</PageCtlName>    <PageCtlCaption>Amount of Guarantee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtofGuarntFeePaid</PageCtlName>    <PageCtlCaption>Amount of Guarantee Fee Paid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BeneficiaryName</PageCtlName>    <PageCtlCaption>Beneficiary Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BnkGuarntName</PageCtlName>    <PageCtlCaption>Applicant's Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BusnsDt</PageCtlName>    <PageCtlCaption>BusnsDt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CashMargin</PageCtlName>    <PageCtlCaption>Cash Margin</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CollateralSecurity</PageCtlName>    <PageCtlCaption>Collateral Security</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CollectingbackGuarntdeedDate</PageCtlName>    <PageCtlCaption>Collecting back Guarnt deed Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CusID</PageCtlName>    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Documents</PageCtlName>    <PageCtlCaption>Documents</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DOIofGuarnt</PageCtlName>    <PageCtlCaption>DOI of Guarantee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DueDateOfGuarnt</PageCtlName>    <PageCtlCaption>Due Date Of Guarantee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuaranteeDetails</PageCtlName>    <PageCtlCaption>GuaranteeDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsRenewal</PageCtlName>    <PageCtlCaption>IsRenewal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>issueofletterofGuarntReview</PageCtlName>    <PageCtlCaption>Issue of letter of Guarnt Review</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrID</PageCtlName>    <PageCtlCaption>OprBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OtherDetails</PageCtlName>    <PageCtlCaption>OtherDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PeriodofGuarnt</PageCtlName>    <PageCtlCaption>Period of Guarantee in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bank Guarantee Register</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remark</PageCtlName>    <PageCtlCaption>Remark</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ReqReceivedfrmcustDate</PageCtlName>    <PageCtlCaption>Requisition Received From Customer Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Status</PageCtlName>    <PageCtlCaption>Status</PageCtlCaption>  </Table></DETAIL>"

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Receives each task name, one at a time, from FnSplitTaskGrp when that method is called with
    ''' an empty function name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try
        Catch
            Throw
        End Try
    End Function
End Class
