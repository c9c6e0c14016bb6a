Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the in-memory DataSet "DETAIL" that the other methods here read and write. It must
    ''' run before FnAssignToDataset, FnRetriveFromDs or FnClearDataset, because they index these
    ''' four tables by name. Each table is given one row, and this code only ever touches Rows(0).
    ''' </summary>
    Public Function FnInitDataset() As Object
        Try
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            Dim dtrow As DataRow
            Dim dtCol As DataColumnCollection
            Dim strTableName As String
            strTableName = "CRT_tTopScores"
            dsFlds.Tables.Add(strTableName)
            ' The row is added before the columns, so each column added afterwards holds DBNull in
            ' this row until a value is assigned.
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                ' Column names must match in the assign, retrieve and clear methods and in the
                ' serialized dataset sent to objOMan. Renaming a column here alone breaks that
                ' round trip.
                .Add("SlNo", Type.GetType("System.String"))
                .Add("StudName", Type.GetType("System.String"))
                .Add("RepBy", Type.GetType("System.String"))
                .Add("MarksObtain", Type.GetType("System.String"))
                ' Percentge and AmountSaction are the only Double columns. They are filled from
                ' the numeric controls' NumericValue and reset to 0, while every other column
                ' holds text.
                .Add("Percentge", Type.GetType("System.Double"))
                .Add("YrPass", Type.GetType("System.String"))
                .Add("InstitName", Type.GetType("System.String"))
                .Add("Remarks", Type.GetType("System.String"))
                .Add("Rank", Type.GetType("System.String"))
                .Add("AmountSaction", Type.GetType("System.Double"))
                .Add("Board", Type.GetType("System.String"))
                .Add("AwardGiven", Type.GetType("System.String"))
                .Add("Branch", Type.GetType("System.String"))
                .Add("DBranch", Type.GetType("System.String"))
                .Add("PaymentDt", Type.GetType("System.String"))
                .Add("VouchrNo", Type.GetType("System.String"))
                .Add("WheReject", Type.GetType("System.String"))
            End With
            ' TBLCONTROL carries the operating branch id, taken from a hidden field on assign.
            strTableName = "TBLCONTROL"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("OprBrID", Type.GetType("System.String"))
            End With
            ' TBLCONTROLDEF mirrors four hidden fields; its URL cell is what ProcPrintAction
            ' passes to report generation.
            strTableName = "TBLCONTROLDEF"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' TBLOMTASK gets columns but no values from this page; its row is handled by
            ' ProcClearOMTaskDS and FnGetOMTaskGroup.
            strTableName = "TBLOMTASK"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the form's current control values into Rows(0) of each table so the dataset can be
    ''' serialized to the server. FnExecuteValues, FnPrintValues and FnUIEventRtnFuncs call this
    ''' first so the request carries what the user typed.
    ''' </summary>
    Public Function FnAssignToDataset() As Object
        Try
            Dim dtrow As DataRow
            ' Guards against an empty table, such as a dataset that came back from the server with
            ' no row, so Rows(0) below always exists.
            If dsFlds.Tables("CRT_tTopScores").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tTopScores").NewRow
                dsFlds.Tables("CRT_tTopScores").Rows.Add(dtrow)
            End If
            ' Only Rows(0) is written; any further rows are left untouched.
            With dsFlds.Tables("CRT_tTopScores").Rows(0)
                .Item("SlNo") = TXTSlNo.Text.ToString()
                .Item("StudName") = TXTStudName.Text.ToString()
                .Item("RepBy") = TXTRepBy.Text.ToString()
                .Item("MarksObtain") = TXTMarksObtain.Text.ToString()
                ' NumericValue is written rather than Text so the Double column receives a number.
                .Item("Percentge") = TTNPercentge.NumericValue
                .Item("YrPass") = TXTYrPass.Text.ToString()
                .Item("InstitName") = TXTInstitName.Text.ToString()
                ' Remarks is stored encoded and decoded again in FnRetriveFromDs, so both sides
                ' must go through objEncoder for the text to round-trip.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
                .Item("Rank") = TXTRank.Text.ToString()
                .Item("AmountSaction") = TTNAmountSaction.NumericValue
                .Item("Board") = TXTBoard.Text.ToString()
                .Item("AwardGiven") = TXTAwardGiven.Text.ToString()
                .Item("Branch") = TXTBranch.Text.ToString()
                .Item("DBranch") = DTXTBranch.Text.ToString()
                .Item("PaymentDt") = TTDPaymentDt.Text.ToString()
                .Item("VouchrNo") = TXTVouchrNo.Text.ToString()
                ' SelectedItem is read directly, so the drop-down needs a selected item whenever
                ' this runs.
                .Item("WheReject") = CBOWheReject.SelectedItem.Value.ToString()
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OprBrID") = HDNOprBrID.Value.ToString()
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' Only the task row's existence is ensured here; its contents are left to
            ' ProcClearOMTaskDS.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverses FnAssignToDataset: after a server call has rewritten dsFlds, it fills the page from
    ''' Rows(0) and shows the record-status entity values in the status bar.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object
        Try
            ' These four status values come through FnRtnColValue from the entity values, not from
            ' the dataset tables.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dtrow As DataRow
            If dsFlds.Tables("CRT_tTopScores").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tTopScores").NewRow
                dsFlds.Tables("CRT_tTopScores").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("CRT_tTopScores").Rows(0)
                ' Each cell passes through FnChkDBNull with its column type before CStr, since
                ' cells can still be DBNull from FnInitDataset.
                TXTSlNo.Text = CStr(FnChkDBNull(.Item("SlNo"), "String"))
                TXTStudName.Text = CStr(FnChkDBNull(.Item("StudName"), "String"))
                TXTRepBy.Text = CStr(FnChkDBNull(.Item("RepBy"), "String"))
                TXTMarksObtain.Text = CStr(FnChkDBNull(.Item("MarksObtain"), "String"))
                TTNPercentge.Text = CStr(FnChkDBNull(.Item("Percentge"), "Double"))
                TXTYrPass.Text = CStr(FnChkDBNull(.Item("YrPass"), "String"))
                TXTInstitName.Text = CStr(FnChkDBNull(.Item("InstitName"), "String"))
                MULRemarks.Text = objEncoder.Decode(CStr(FnChkDBNull(.Item("Remarks"), "String")))
                TXTRank.Text = CStr(FnChkDBNull(.Item("Rank"), "String"))
                TTNAmountSaction.Text = CStr(FnChkDBNull(.Item("AmountSaction"), "Double"))
                TXTBoard.Text = CStr(FnChkDBNull(.Item("Board"), "String"))
                TXTAwardGiven.Text = CStr(FnChkDBNull(.Item("AwardGiven"), "String"))
                TXTBranch.Text = CStr(FnChkDBNull(.Item("Branch"), "String"))
                DTXTBranch.Text = CStr(FnChkDBNull(.Item("DBranch"), "String"))
                TTDPaymentDt.Text = CStr(FnChkDBNull(.Item("PaymentDt"), "String"))
                TXTVouchrNo.Text = CStr(FnChkDBNull(.Item("VouchrNo"), "String"))
                ' Clearing first leaves only one item selected. The stored WheReject value must
                ' equal one of the list's item values, because FindByValue returns Nothing for a
                ' value it does not find.
                CBOWheReject.ClearSelection()
                CBOWheReject.Items.FindByValue(FnChkDBNull(.Item("WheReject"), "String")).Selected = True
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The hidden operating-branch field is reloaded from the session branch id, not
                ' from the OprBrID cell, so an OprBrID value in the reply does not reach the page.
                HDNOprBrID.Value = CStr(Session("evBrId"))
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CStr(FnChkDBNull(.Item("HDU_PK_ID"), "String"))
                HDN_URL.Value = CStr(FnChkDBNull(.Item("URL"), "String"))
                HdnDynTlBrChange.Value = CStr(FnChkDBNull(.Item("DynTlBrChange"), "String"))
                HDNDisableAll.Value = CStr(FnChkDBNull(.Item("DisableAll"), "String"))
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' The task row is ensured first so FnGetOMTaskGroup has a Rows(0) to work with.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears the non-key inputs and hidden fields. The serial number key TXTSlNo is left alone;
    ''' only FnClearKeyCtls clears it.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            TXTStudName.Text = ""
            TXTRepBy.Text = ""
            TXTMarksObtain.Text = ""
            TTNPercentge.Text = ""
            TXTYrPass.Text = ""
            TXTInstitName.Text = ""
            MULRemarks.Text = ""
            TXTRank.Text = ""
            TTNAmountSaction.Text = ""
            TXTBoard.Text = ""
            TXTAwardGiven.Text = ""
            TXTBranch.Text = ""
            DTXTBranch.Text = ""
            TTDPaymentDt.Text = ""
            TXTVouchrNo.Text = ""
            CBOWheReject.ClearSelection()
            HDNOprBrID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearKeyCtls()
        Try
            TXTSlNo.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Focus moves to the student name box only when it is enabled. Both branches do the same
    ''' thing, so IsChildPage does not change the result.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TXTStudName.Enabled Then SetFocus("TXTStudName")
            Else
                If TXTStudName.Enabled Then SetFocus("TXTStudName")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables or disables the detail inputs. DTXTBranch is not in this list, so its enabled state
    ''' is never changed here.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTStudName.Enabled = Enabled
            TXTRepBy.Enabled = Enabled
            TXTMarksObtain.Enabled = Enabled
            TTNPercentge.Enabled = Enabled
            TXTYrPass.Enabled = Enabled
            TXTInstitName.Enabled = Enabled
            MULRemarks.Enabled = Enabled
            TXTRank.Enabled = Enabled
            TTNAmountSaction.Enabled = Enabled
            TXTBoard.Enabled = Enabled
            TXTAwardGiven.Enabled = Enabled
            TXTBranch.Enabled = Enabled
            TTDPaymentDt.Enabled = Enabled
            TXTVouchrNo.Enabled = Enabled
            CBOWheReject.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTSlNo.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the lookup element beside the serial number key. The class attribute is removed
    ''' before being added again, so the element ends up with one class: "find" when enabled and
    ''' "finddisabled" when disabled.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSlNo.Disabled = Not Enabled
            TTFTXTSlNo.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTSlNo.Attributes.Add("Class", "find")
            Else
                TTFTXTSlNo.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the branch lookup element, which FnShowNonKeyFlds toggles together with the
    ''' detail fields rather than the key.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBranch.Disabled = Not Enabled
            TTFTXTBranch.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBranch.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets Rows(0) of each table to blanks. Text columns get "" and the two Double columns get 0
    ''' rather than DBNull, so later reads see empty text and zero.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim UpRow As DataRow
            If dsFlds.Tables("CRT_tTopScores").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("CRT_tTopScores").NewRow
                dsFlds.Tables("CRT_tTopScores").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("CRT_tTopScores").Rows(0)
                .Item("SlNo") = ""
                .Item("StudName") = ""
                .Item("RepBy") = ""
                .Item("MarksObtain") = ""
                .Item("Percentge") = 0
                .Item("YrPass") = ""
                .Item("InstitName") = ""
                .Item("Remarks") = ""
                .Item("Rank") = ""
                .Item("AmountSaction") = 0
                .Item("Board") = ""
                .Item("AwardGiven") = ""
                .Item("Branch") = ""
                .Item("DBranch") = ""
                .Item("PaymentDt") = ""
                .Item("VouchrNo") = ""
                .Item("WheReject") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OprBrID") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(UpRow)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Focus target for key-entry mode, used by FnShowNonKeyFlds when detail fields are switched
    ''' off.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTSlNo.Enabled Then SetFocus("TXTSlNo")
            Else
                If TXTSlNo.Enabled Then SetFocus("TXTSlNo")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only the SetXml True case does anything: it copies the given column of Rows(0) of the named
    ''' table into Hdnxml. With False the hidden field keeps its value. The named table must already
    ''' hold a row.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
            Try
                If SetXml Then
                    Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
                End If
            Catch
                Throw
            End Try
        End Function

    ''' <summary>
    ''' Switches the page between key entry and detail entry. With ShwNonKeyflds True, the detail
    ''' controls and branch lookup are enabled and the serial number and its lookup disabled; False
    ''' does the reverse. On a child page, the parent-form groups are disabled regardless of the
    ''' mode.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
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
            ' Focus follows the mode: True goes to TXTStudName and False to TXTSlNo, each only if
            ' that control is enabled.
            If IsSetFocus Then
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

    ''' <summary>
    ''' Sends the current record to the server and returns the status from element 0 of the reply;
    ''' callers treat "-1" as success. The steps run in a fixed order: copy the form into dsFlds,
    ''' stamp evDateTime, then serialize dsFlds with the entity collection and send it through
    ''' FnSetToDB. Element 1 of the reply is parsed back into dsFlds before the task list runs.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrRetStatus(1) As String
            FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, then two spaces,
            ' then TimeOfDay, which includes fractional seconds.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRetStatus(0)
            ' Runs after the reply has been parsed, so any tasks act on the refreshed dataset.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues; ProcPrintAction then reads the report URL from
    ''' the refreshed TBLCONTROLDEF row.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim StrRetStatus(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrRetStatus(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the control name and event name to the server's UI-event handler along with the
    ''' serialized form. The reply is cast to a string array; element 1 is parsed into dsFlds and
    ''' element 0 is returned as the status.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strval() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strval = CType(objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride), String())
            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            If Not IsDBNull(strval) Then
                FnUIEventRtnFuncs = strval(0)
                FnExecuteTask(False)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the server's page initialization. Unlike the other server calls, it does not copy the
    ''' form into dsFlds first, so it sends the dataset as it stands.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrRetFuncs(1) As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetFuncs = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetFuncs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrRetFuncs(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a pipe-separated task list. With a function name, it returns client script holding
    ''' one call per entry; for example, Value "A|B" with FnName "Go" gives "Go('A');Go('B');", and
    ''' an empty Value still yields one call with ''. With an empty function name, each entry runs
    ''' on the server through FnExeCuteServerTasks and the result is Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim tmpStr As String
        Try
            Dim strSplit() As String = Split(Value, "|")
            Dim i As Integer
            For i = 0 To strSplit.Length - 1
                If FnName <> "" Then
                    tmpStr = tmpStr & FnName & "('" & strSplit(i) & "');"
                Else
                    FnExeCuteServerTasks(strSplit(i))
                End If
            Next
            Return tmpStr
        Catch
            Throw
        End Try
    End Function

End Class
