Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies the form's control values into row 0 of the guarantee, control and control-definition
    ''' tables of dsFlds, and it is the write half of the pair with FnRetriveFromDs, which reads the
    ''' same columns back into the same controls. The function never assigns a return value, so
    ''' callers get Nothing.
    ''' </summary>
    Public Function FnAssignToDataset() As Object
        Try
            Dim OrgRow As DataRow
            Dim BGRow As DataRow
            Dim CtlRow As DataRow
            Dim ControlDef As DataRow
            Dim OMTaskDS As DataRow
            ' Only Rows(0) is ever used, so an empty row is added first when the table is empty;
            ' the indexing on the next line then always has a row to hit.
            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                OrgRow = dsFlds.Tables("INT_tBnkGuarntReg").NewRow
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(OrgRow)
            End If
            BGRow = dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)

            BGRow("DBrID") = DTXTBrID.Text.ToString
            BGRow("BrID") = TXTBrID.Text.ToString
            BGRow("PrdID") = LBLPrdID.Text.ToString
            BGRow("AcctID") = TXTAcctID.Text.ToString
            BGRow("DCusID") = DTXTCusID.Text.ToString
            BGRow("CusID") = TXTCusID.Text.ToString
            BGRow("BnkGuarntName") = TXTBnkGuarntName.Text.ToString
            BGRow("BeneficiaryName") = TXTBeneficiaryName.Text.ToString
            ' Numeric controls are stored through NumericValue, but FnRetriveFromDs writes them
            ' back through Text after a "Double" conversion, so the two directions use different
            ' properties of the same control.
            BGRow("AmtofGuarnt") = TTNAmtofGuarnt.NumericValue
            BGRow("DOIofGuarnt") = TXTDOIofGuarnt.Text.ToString
            BGRow("PeriodofGuarnt") = TTNPeriodofGuarnt.NumericValue
            BGRow("DueDateOfGuarnt") = TTDDueDateOfGuarnt.Text.ToString
            BGRow("AmtofGuarntFeePaid") = TTNAmtofGuarntFeePaid.NumericValue
            BGRow("CashMargin") = TTNCashMargin.NumericValue
            ' Free-text fields go through objEncoder.Encode here and through objEncoder.Decode in
            ' FnRetriveFromDs, so a new free-text column needs the matching call on both sides.
            BGRow("CollateralSecurity") = objEncoder.Encode(MULCollateralSecurity.Text.ToString)
            BGRow("Documents") = objEncoder.Encode(MULDocuments.Text.ToString)
            BGRow("ReqReceivedfrmcustDate") = TTDReqReceivedfrmcustDate.Text.ToString
            BGRow("CollectingbackGuarntdeedDate") = TTDCollectingbackGuarntdeedDate.Text.ToString
            ' The check box state is stored by FnRtnBlnValue and restored by FnSetBlnValue;
            ' FnClearCtls resets it by passing "N".
            BGRow("issueofletterofGuarntReview") = FnRtnBlnValue(CHKissueofletterofGuarntReview)
            ' The stored value is later looked up with FindByValue in FnRetriveFromDs, so it must
            ' be one of the values FnFillcombo loads for "BGSTATUS".
            BGRow("Status") = CBOStatus.SelectedItem.Value.ToString
            BGRow("Remark") = objEncoder.Encode(MULRemark.Text.ToString)
            ' Clearing the local variable only drops the reference; the row and its new values
            ' stay in the table.
            BGRow = Nothing

            ' TBLCONTROL holds the operating branch, business date and renewal flag rather than
            ' guarantee data, but it uses the same ensure-row-0-then-write pattern.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                CtlRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(CtlRow)
            End If
            CtlRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            CtlRow("OprBrID") = HDNOprBrID.Value.ToString
            CtlRow("BusnsDt") = HDNBusnsDt.Value.ToString
            CtlRow("IsRenewal") = FnRtnBlnValue(CHKIsRenewal)
            CtlRow = Nothing

            ' TBLCONTROLDEF mirrors four hidden fields, so their values travel with the dataset
            ' between requests.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                ControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(ControlDef)
            End If
            ControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ControlDef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            ControlDef("URL") = HDN_URL.Value.ToString
            ControlDef("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
            ControlDef("DisableAll") = HDNDisableAll.Value.ToString
            ControlDef = Nothing

            ' TBLOMTASK gets its row 0 but is not filled from controls; ProcClearOMTaskDS is
            ' handed the whole dataset instead.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTaskDS = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTaskDS)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the status bar and the form's controls from row 0 of the dataset tables, creating
    ''' empty rows where a table has none. It then loads the OM task group and, when DoLdCMenu is
    ''' "Y", the child menu.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object
        Try
            ' The status-bar spans are filled from the column values read by FnRtnColValue, not
            ' from dsFlds.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim OrgRow As DataRow
            Dim BGRow As DataRow
            Dim CtlRow As DataRow
            Dim ControlDef As DataRow
            Dim OMTaskDS As DataRow

            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                OrgRow = dsFlds.Tables("INT_tBnkGuarntReg").NewRow
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(OrgRow)
            End If
            BGRow = dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)
            DTXTBrID.Text = FnChkDBNull(BGRow("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(BGRow("BrID"), "String")
            LBLPrdID.Text = FnChkDBNull(BGRow("PrdID"), "String")
            TXTAcctID.Text = FnChkDBNull(BGRow("AcctID"), "String")
            DTXTCusID.Text = FnChkDBNull(BGRow("DCusID"), "String")
            TXTCusID.Text = FnChkDBNull(BGRow("CusID"), "String")
            TXTBnkGuarntName.Text = FnChkDBNull(BGRow("BnkGuarntName"), "String")
            TXTBeneficiaryName.Text = FnChkDBNull(BGRow("BeneficiaryName"), "String")
            ' Numeric columns are converted as "Double" and assigned to Text, whereas
            ' FnAssignToDataset reads NumericValue from the same controls.
            TTNAmtofGuarnt.Text = FnChkDBNull(BGRow("AmtofGuarnt"), "Double")
            TXTDOIofGuarnt.Text = FnChkDBNull(BGRow("DOIofGuarnt"), "String")
            TTNPeriodofGuarnt.Text = FnChkDBNull(BGRow("PeriodofGuarnt"), "Double")
            TTDDueDateOfGuarnt.Text = FnChkDBNull(BGRow("DueDateOfGuarnt"), "String")
            TTNAmtofGuarntFeePaid.Text = FnChkDBNull(BGRow("AmtofGuarntFeePaid"), "Double")
            TTNCashMargin.Text = FnChkDBNull(BGRow("CashMargin"), "Double")
            MULCollateralSecurity.Text = objEncoder.Decode(FnChkDBNull(BGRow("CollateralSecurity"), "String"))
            MULDocuments.Text = objEncoder.Decode(FnChkDBNull(BGRow("Documents"), "String"))
            TTDReqReceivedfrmcustDate.Text = FnChkDBNull(BGRow("ReqReceivedfrmcustDate"), "String")
            TTDCollectingbackGuarntdeedDate.Text = FnChkDBNull(BGRow("CollectingbackGuarntdeedDate"), "String")
            ' The stored string is turned back into the check box state.
            FnSetBlnValue(CHKissueofletterofGuarntReview, FnChkDBNull(BGRow("issueofletterofGuarntReview"), "String"))
            ' Selection is cleared first so the stored status ends up as the only selected item.
            CBOStatus.ClearSelection()
            ' On a first load, Page_Load calls FnFillcombo before any call to this method, so the
            ' items searched here are already present.
            CBOStatus.Items.FindByValue(FnChkDBNull(BGRow("Status"), "String")).Selected = True
            MULRemark.Text = objEncoder.Decode(FnChkDBNull(BGRow("Remark"), "String"))
            BGRow = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                CtlRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(CtlRow)
            End If
            CtlRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' Page_Load overwrites both of these hidden fields from the session at its end, so the
            ' dataset values shown here last only within the rest of that request.
            HDNOprBrID.Value = FnChkDBNull(CtlRow("OprBrID"), "String")
            HDNBusnsDt.Value = FnChkDBNull(CtlRow("BusnsDt"), "String")
            FnSetBlnValue(CHKIsRenewal, FnChkDBNull(CtlRow("IsRenewal"), "String"))
            CtlRow = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                ControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(ControlDef)
            End If
            ControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(ControlDef("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(ControlDef("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(ControlDef("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(ControlDef("DisableAll"), "String")
            ControlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTaskDS = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTaskDS)
            End If
            ' The OM task group is derived from the whole dataset after all the controls have been
            ' filled.
            FnGetOMTaskGroup(dsFlds)
            ' The child menu follows the record while DoLdCMenu is "Y" (set before this is called
            ' after a Confirm), so it is still there when the page goes on in modify mode.
            If ViewState("DoLdCMenu") = "Y" Then
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls() As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks every non-key control and the hidden control fields, and sets both check boxes to
    ''' "N". The branch, product and account key controls are left alone; FnClearKeyCtls clears
    ''' those, so the two calls can be used separately to keep or drop the key.
    ''' </summary>
    Public Function FnClearCtls() As Object
        Try
            DTXTCusID.Text = ""
            TXTCusID.Text = ""
            TXTBnkGuarntName.Text = ""
            TXTBeneficiaryName.Text = ""
            TTNAmtofGuarnt.Text = ""
            TXTDOIofGuarnt.Text = ""
            TTNPeriodofGuarnt.Text = ""
            TTDDueDateOfGuarnt.Text = ""
            TTNAmtofGuarntFeePaid.Text = ""
            TTNCashMargin.Text = ""
            MULCollateralSecurity.Text = objEncoder.Decode("")
            MULDocuments.Text = objEncoder.Decode("")
            TTDReqReceivedfrmcustDate.Text = ""
            TTDCollectingbackGuarntdeedDate.Text = ""
            FnSetBlnValue(CHKissueofletterofGuarntReview, "N")
            CBOStatus.ClearSelection()
            MULRemark.Text = objEncoder.Decode("")
            FnSetBlnValue(CHKIsRenewal, "N")
            HDNOprBrID.Value = ""
            HDNBusnsDt.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls() As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears exactly the key controls that FnClearCtls leaves untouched, including the DTXTBrID
    ''' companion of TXTBrID.
    ''' </summary>
    Public Function FnClearKeyCtls() As Object
        Try
            TXTBrID.Text = ""
            DTXTBrID.Text = ""
            LBLPrdID.Text = ""
            TXTAcctID.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches do the same thing, so whether the page is a child page or not, focus moves to
    ''' TXTCusID only when that control is enabled.
    ''' </summary>
    Public Function FnFocusToFirstCtl() As Object
        Try
            If IsChildPage Then
                If TXTCusID.Enabled = True Then
                    SetFocus("TXTCusID")
                End If
            Else
                If TXTCusID.Enabled = True Then
                    SetFocus("TXTCusID")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the editable non-key controls. DTXTCusID is cleared by FnClearCtls but is not
    ''' toggled here, so its enabled state is left as it is.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean) As Object
        Try
            TXTCusID.Enabled = Enabled
            TXTBnkGuarntName.Enabled = Enabled
            TXTBeneficiaryName.Enabled = Enabled
            TTNAmtofGuarnt.Enabled = Enabled
            TXTDOIofGuarnt.Enabled = Enabled
            TTNPeriodofGuarnt.Enabled = Enabled
            TTDDueDateOfGuarnt.Enabled = Enabled
            TTNAmtofGuarntFeePaid.Enabled = Enabled
            TTNCashMargin.Enabled = Enabled
            MULCollateralSecurity.Enabled = Enabled
            MULDocuments.Enabled = Enabled
            TTDReqReceivedfrmcustDate.Enabled = Enabled
            TTDCollectingbackGuarntdeedDate.Enabled = Enabled
            CHKissueofletterofGuarntReview.Enabled = Enabled
            CBOStatus.Enabled = Enabled
            MULRemark.Enabled = Enabled
            CHKIsRenewal.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the key controls; DTXTBrID, which FnClearKeyCtls clears, is not included.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean) As Object
        Try
            TXTBrID.Enabled = Enabled
            LBLPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Drives the branch and account find buttons. Disabled is set to the inverse of Enabled, and
    ''' the Class attribute is removed and then added back as "find" or "finddisabled", so the style
    ''' follows the state.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean) As Object
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTAcctID.Disabled = Not Enabled
            TTFTXTAcctID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Does the same for the customer find button as FnEnableSubKeyCtls does for the branch and
    ''' account buttons.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean) As Object
        Try
            TTFTXTCusID.Disabled = Not Enabled
            TTFTXTCusID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTCusID.Attributes.Add("Class", "find")
            Else
                TTFTXTCusID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' When SetXml is True, copies column CtlName of row 0 of table TableName into Hdnxml; when
    ''' SetXml is False, nothing happens. Unlike the methods above, this one does not add a missing
    ''' row, so the table must already hold one.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean) As Object
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function
End Class
