Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the same four-table DETAIL layout as the Add page, each table with one blank row, but
    ''' with two differences. Every column of INT_tBnkGuarntReg is typed String here, amounts
    ''' included. TBLCONTROL also has no IsRenewal column. FnAssignToDataset, FnRetriveFromDs and
    ''' FnClearDataset all address these exact table and column names.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim dr As DataRow
            Dim dc As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            ' The row is added first, and each column added below extends it with a DBNull cell.
            dsFlds.Tables.Add("INT_tBnkGuarntReg")
            dr = dsFlds.Tables("INT_tBnkGuarntReg").NewRow
            dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(dr)
            dc = dsFlds.Tables("INT_tBnkGuarntReg").Columns
            With dc
                .Add("DBrID", System.Type.GetType("System.String"))
                .Add("BrID", System.Type.GetType("System.String"))
                .Add("PrdID", System.Type.GetType("System.String"))
                .Add("AcctID", System.Type.GetType("System.String"))
                .Add("DCusID", System.Type.GetType("System.String"))
                .Add("CusID", System.Type.GetType("System.String"))
                .Add("BnkGuarntName", System.Type.GetType("System.String"))
                .Add("BeneficiaryName", System.Type.GetType("System.String"))
                .Add("AmtofGuarnt", System.Type.GetType("System.String"))
                .Add("DOIofGuarnt", System.Type.GetType("System.String"))
                .Add("PeriodofGuarnt", System.Type.GetType("System.String"))
                .Add("DueDateOfGuarnt", System.Type.GetType("System.String"))
                .Add("AmtofGuarntFeePaid", System.Type.GetType("System.String"))
                .Add("CashMargin", System.Type.GetType("System.String"))
                .Add("CollateralSecurity", System.Type.GetType("System.String"))
                .Add("Documents", System.Type.GetType("System.String"))
                .Add("ReqReceivedfrmcustDate", System.Type.GetType("System.String"))
                .Add("CollectingbackGuarntdeedDate", System.Type.GetType("System.String"))
                .Add("issueofletterofGuarntReview", System.Type.GetType("System.String"))
                .Add("Status", System.Type.GetType("System.String"))
                .Add("Remark", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROL")
            dr = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            dc = dsFlds.Tables("TBLCONTROL").Columns
            With dc
                .Add("OprBrID", System.Type.GetType("System.String"))
                .Add("BusnsDt", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            dc = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dc
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLOMTASK")
            dr = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            dc = dsFlds.Tables("TBLOMTASK").Columns
            With dc
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies control values into row 0 of each table, creating the row when a table is empty. The
    ''' three multi-line fields are passed through objEncoder.Encode, and the checkbox is stored as
    ''' Y or N through FnRtnBlnValue. The method finishes by handing dsFlds to ProcClearOMTaskDS.
    ''' FnRetriveFromDs performs the reverse mapping.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drCtl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow
            ' Guards against a server reply that left the table empty, so that Rows(0) below
            ' always exists.
            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                dr = dsFlds.Tables("INT_tBnkGuarntReg").NewRow()
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(dr)
            End If
            drTbl = dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)
            ' Each CType requires the control to be a TextBox; any other control type raises
            ' InvalidCastException, which is rethrown.
            drTbl("DBrID") = CType(DTXTBrID, TextBox).Text.ToString()
            drTbl("BrID") = CType(TXTBrID, TextBox).Text.ToString()
            drTbl("PrdID") = CType(LBLPrdID, TextBox).Text.ToString()
            drTbl("AcctID") = CType(TXTAcctID, TextBox).Text.ToString()
            drTbl("DCusID") = CType(DVLBCusID, TextBox).Text.ToString()
            drTbl("CusID") = CType(VLBCusID, TextBox).Text.ToString()
            drTbl("BnkGuarntName") = CType(VLBBnkGuarntName, TextBox).Text.ToString()
            drTbl("BeneficiaryName") = CType(VLBBeneficiaryName, TextBox).Text.ToString()
            drTbl("AmtofGuarnt") = CType(VLBAmtofGuarnt, TextBox).Text.ToString()
            drTbl("DOIofGuarnt") = CType(VLBDOIofGuarnt, TextBox).Text.ToString()
            drTbl("PeriodofGuarnt") = CType(VLBPeriodofGuarnt, TextBox).Text.ToString()
            drTbl("DueDateOfGuarnt") = CType(VLBDueDateOfGuarnt, TextBox).Text.ToString()
            drTbl("AmtofGuarntFeePaid") = CType(VLBAmtofGuarntFeePaid, TextBox).Text.ToString()
            drTbl("CashMargin") = CType(VLBCashMargin, TextBox).Text.ToString()
            ' Encode here is paired with Decode in FnRetriveFromDs. Changing one side without the
            ' other would corrupt the round trip.
            drTbl("CollateralSecurity") = objEncoder.Encode(MULCollateralSecurity.Text.ToString())
            drTbl("Documents") = objEncoder.Encode(MULDocuments.Text.ToString())
            drTbl("ReqReceivedfrmcustDate") = CType(VLBReqReceivedfrmcustDate, TextBox).Text.ToString()
            drTbl("CollectingbackGuarntdeedDate") = CType(VLBCollectingbackGuarntdeedDate, TextBox).Text.ToString()
            drTbl("issueofletterofGuarntReview") = FnRtnBlnValue(CHKissueofletterofGuarntReview)
            drTbl("Status") = CType(VLBStatus, TextBox).Text.ToString()
            drTbl("Remark") = objEncoder.Encode(MULRemark.Text.ToString())
            drTbl = Nothing
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            drCtl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drCtl("OprBrID") = Me.HDNOprBrID.Value.ToString()
            drCtl("BusnsDt") = Me.HDNBusnsDt.Value.ToString()
            drCtl = Nothing
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If
            drCntlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drCntlDef("HDU_PK_ID") = Me.HDN_HDU_PK_ID.Value.ToString()
            drCntlDef("URL") = Me.HDN_URL.Value.ToString()
            drCntlDef("DynTlBrChange") = Me.HdnDynTlBrChange.Value.ToString
            drCntlDef("DisableAll") = Me.HDNDisableAll.Value.ToString
            drCntlDef = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the status-bar labels from entity values, then copies row 0 of each table back into
    ''' the controls. Every value passes through FnChkDBNull first, so DBNull shows as "" (or "0"
    ''' for amounts) and line breaks are removed. The method ends by registering task-group script
    ''' through FnGetOMTaskGroup.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drCtl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow
            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                dr = dsFlds.Tables("INT_tBnkGuarntReg").NewRow()
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(dr)
            End If
            drTbl = dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)
            CType(DTXTBrID, TextBox).Text = FnChkDBNull(drTbl("DBrID"), "String")
            CType(TXTBrID, TextBox).Text = FnChkDBNull(drTbl("BrID"), "String")
            CType(LBLPrdID, TextBox).Text = FnChkDBNull(drTbl("PrdID"), "String")
            CType(TXTAcctID, TextBox).Text = FnChkDBNull(drTbl("AcctID"), "String")
            CType(DVLBCusID, TextBox).Text = FnChkDBNull(drTbl("DCusID"), "String")
            CType(VLBCusID, TextBox).Text = FnChkDBNull(drTbl("CusID"), "String")
            CType(VLBBnkGuarntName, TextBox).Text = FnChkDBNull(drTbl("BnkGuarntName"), "String")
            CType(VLBBeneficiaryName, TextBox).Text = FnChkDBNull(drTbl("BeneficiaryName"), "String")
            ' Passing Double makes a DBNull amount display as 0 rather than blank. The same
            ' applies to the period, fee and cash margin boxes.
            CType(VLBAmtofGuarnt, TextBox).Text = FnChkDBNull(drTbl("AmtofGuarnt"), "Double")
            CType(VLBDOIofGuarnt, TextBox).Text = FnChkDBNull(drTbl("DOIofGuarnt"), "String")
            CType(VLBPeriodofGuarnt, TextBox).Text = FnChkDBNull(drTbl("PeriodofGuarnt"), "Double")
            CType(VLBDueDateOfGuarnt, TextBox).Text = FnChkDBNull(drTbl("DueDateOfGuarnt"), "String")
            CType(VLBAmtofGuarntFeePaid, TextBox).Text = FnChkDBNull(drTbl("AmtofGuarntFeePaid"), "Double")
            CType(VLBCashMargin, TextBox).Text = FnChkDBNull(drTbl("CashMargin"), "Double")
            ' FnChkDBNull runs before Decode, so any raw CR or LF in the stored text is already
            ' gone before decoding.
            MULCollateralSecurity.Text = objEncoder.Decode(FnChkDBNull(drTbl("CollateralSecurity"), "String"))
            MULDocuments.Text = objEncoder.Decode(FnChkDBNull(drTbl("Documents"), "String"))
            CType(VLBReqReceivedfrmcustDate, TextBox).Text = FnChkDBNull(drTbl("ReqReceivedfrmcustDate"), "String")
            CType(VLBCollectingbackGuarntdeedDate, TextBox).Text = FnChkDBNull(drTbl("CollectingbackGuarntdeedDate"), "String")
            ' The box is checked only for an exact stored Y. The "" that FnClearDataset writes, or
            ' a DBNull, leaves it unchecked.
            FnSetBlnValue(CHKissueofletterofGuarntReview, FnChkDBNull(drTbl("issueofletterofGuarntReview"), "String"))
            CType(VLBStatus, TextBox).Text = FnChkDBNull(drTbl("Status"), "String")
            MULRemark.Text = objEncoder.Decode(FnChkDBNull(drTbl("Remark"), "String"))
            drTbl = Nothing
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            drCtl = dsFlds.Tables("TBLCONTROL").Rows(0)
            Me.HDNOprBrID.Value = FnChkDBNull(drCtl("OprBrID"), "String")
            Me.HDNBusnsDt.Value = FnChkDBNull(drCtl("BusnsDt"), "String")
            drCtl = Nothing
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If
            drCntlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            Me.HDN_HDU_PK_ID.Value = FnChkDBNull(drCntlDef("HDU_PK_ID"), "String")
            Me.HDN_URL.Value = FnChkDBNull(drCntlDef("URL"), "String")
            Me.HdnDynTlBrChange.Value = FnChkDBNull(drCntlDef("DynTlBrChange"), "String")
            Me.HDNDisableAll.Value = FnChkDBNull(drCntlDef("DisableAll"), "String")
            drCntlDef = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If
            ' Runs after the controls are filled, so the task script and focus it registers apply
            ' to the freshly loaded values.
            FnGetOMTaskGroup(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks every non-key input and the hidden control fields, and unchecks both checkboxes. The
    ''' key fields are left for FnClearKeyCtls, so the two kinds of clearing can be done separately.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            CType(DVLBCusID, TextBox).Text = ""
            CType(VLBCusID, TextBox).Text = ""
            CType(VLBBnkGuarntName, TextBox).Text = ""
            CType(VLBBeneficiaryName, TextBox).Text = ""
            CType(VLBAmtofGuarnt, TextBox).Text = ""
            CType(VLBDOIofGuarnt, TextBox).Text = ""
            CType(VLBPeriodofGuarnt, TextBox).Text = ""
            CType(VLBDueDateOfGuarnt, TextBox).Text = ""
            CType(VLBAmtofGuarntFeePaid, TextBox).Text = ""
            CType(VLBCashMargin, TextBox).Text = ""
            ' The multi-line boxes receive the decoded form of an empty string, the same path
            ' FnRetriveFromDs uses for an empty stored value.
            MULCollateralSecurity.Text = objEncoder.Decode("")
            MULDocuments.Text = objEncoder.Decode("")
            CType(VLBReqReceivedfrmcustDate, TextBox).Text = ""
            CType(VLBCollectingbackGuarntdeedDate, TextBox).Text = ""
            FnSetBlnValue(CHKissueofletterofGuarntReview, "N")
            CType(VLBStatus, TextBox).Text = ""
            MULRemark.Text = objEncoder.Decode("")
            CType(TXTHOOrder, TextBox).Text = ""
            FnSetBlnValue(CHKWhetherGovt, "N")
            Me.HDNOprBrID.Value = ""
            Me.HDNBusnsDt.Value = ""
            Me.HDN_HDU_PK_ID.Value = ""
            Me.HDN_URL.Value = ""
            Me.HdnDynTlBrChange.Value = ""
            Me.HDNDisableAll.Value = ""
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears the key fields, including DTXTBrID, which FnEnableKeyCtls does not toggle.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            CType(TXTBrID, TextBox).Text = ""
            CType(DTXTBrID, TextBox).Text = ""
            CType(LBLPrdID, TextBox).Text = ""
            CType(TXTAcctID, TextBox).Text = ""
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Child and standalone pages take the same action here: focus goes to VLBCusID only while it
    ''' is enabled, and otherwise no focus call is made.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If CType(VLBCusID, TextBox).Enabled = True Then
                    SetFocus("VLBCusID")
                End If
            Else
                If CType(VLBCusID, TextBox).Enabled = True Then
                    SetFocus("VLBCusID")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets Enabled on every non-key input. FnShowNonKeyFlds always calls this with the opposite
    ''' flag to FnEnableKeyCtls, so only one of the two groups is editable at a time.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CType(VLBCusID, TextBox).Enabled = Enabled
            CType(VLBBnkGuarntName, TextBox).Enabled = Enabled
            CType(VLBBeneficiaryName, TextBox).Enabled = Enabled
            CType(VLBAmtofGuarnt, TextBox).Enabled = Enabled
            CType(VLBDOIofGuarnt, TextBox).Enabled = Enabled
            CType(VLBPeriodofGuarnt, TextBox).Enabled = Enabled
            CType(VLBDueDateOfGuarnt, TextBox).Enabled = Enabled
            CType(VLBAmtofGuarntFeePaid, TextBox).Enabled = Enabled
            CType(VLBCashMargin, TextBox).Enabled = Enabled
            MULCollateralSecurity.Enabled = Enabled
            MULDocuments.Enabled = Enabled
            CType(VLBReqReceivedfrmcustDate, TextBox).Enabled = Enabled
            CType(VLBCollectingbackGuarntdeedDate, TextBox).Enabled = Enabled
            CHKissueofletterofGuarntReview.Enabled = Enabled
            CType(VLBStatus, TextBox).Enabled = Enabled
            MULRemark.Enabled = Enabled
            CType(TXTHOOrder, TextBox).Enabled = Enabled
            CHKWhetherGovt.Enabled = Enabled
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the three key inputs as a group, opposite to FnEnableCtls when called through
    ''' FnShowNonKeyFlds.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTBrID, TextBox).Enabled = Enabled
            CType(LBLPrdID, TextBox).Enabled = Enabled
            CType(TXTAcctID, TextBox).Enabled = Enabled
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the two lookup elements together. Each one's class attribute is removed and set
    ''' again, leaving find when enabled and finddisabled when disabled, alongside the matching
    ''' Disabled state.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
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
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only SetXml True does anything: it copies cell CtlName of row 0 in table TableName into
    ''' Hdnxml. The table must exist and have at least one row, or the error is rethrown. With False
    ''' the call has no effect.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets row 0 of every table to empty values, creating the row where a table is empty, then
    ''' hands dsFlds to ProcClearOMTaskDS. ColnEntVar and the controls are left untouched, so
    ''' FnClearCtls is needed to blank the screen.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drCtl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow
            If dsFlds.Tables("INT_tBnkGuarntReg").Rows.Count <= 0 Then
                dr = dsFlds.Tables("INT_tBnkGuarntReg").NewRow()
                dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(dr)
            End If
            drTbl = dsFlds.Tables("INT_tBnkGuarntReg").Rows(0)
            drTbl("DBrID") = ""
            drTbl("BrID") = ""
            drTbl("PrdID") = ""
            drTbl("AcctID") = ""
            drTbl("DCusID") = ""
            drTbl("CusID") = ""
            drTbl("BnkGuarntName") = ""
            drTbl("BeneficiaryName") = ""
            ' All columns are String on this page, so CInt(0) is stored as the text 0. A
            ' FnRetriveFromDs call after a clear therefore shows 0 in the four numeric boxes and
            ' blanks everywhere else.
            drTbl("AmtofGuarnt") = CInt(0)
            drTbl("DOIofGuarnt") = ""
            drTbl("PeriodofGuarnt") = CInt(0)
            drTbl("DueDateOfGuarnt") = ""
            drTbl("AmtofGuarntFeePaid") = CInt(0)
            drTbl("CashMargin") = CInt(0)
            drTbl("CollateralSecurity") = ""
            drTbl("Documents") = ""
            drTbl("ReqReceivedfrmcustDate") = ""
            drTbl("CollectingbackGuarntdeedDate") = ""
            drTbl("issueofletterofGuarntReview") = ""
            drTbl("Status") = ""
            drTbl("Remark") = ""
            drTbl = Nothing
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            drCtl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drCtl("OprBrID") = ""
            drCtl("BusnsDt") = ""
            drCtl = Nothing
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If
            drCntlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drCntlDef("HDU_PK_ID") = ""
            drCntlDef("URL") = ""
            drCntlDef("DynTlBrChange") = ""
            drCntlDef("DisableAll") = ""
            drCntlDef = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True makes the non-key fields editable, locks the key fields and lookups, and focuses
    ''' VLBCusID. False does the reverse and focuses TXTBrID. A child page always passes False to
    ''' the parent-frame group. Those FnEnableParentFrm methods have empty bodies on this page, so
    ''' only the four FnEnable calls change controls. IsSetFocus False skips the focus step.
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
            If IsSetFocus = True Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Child and standalone pages take the same action here: TXTBrID gets focus only while it is
    ''' enabled.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If CType(TXTBrID, TextBox).Enabled = True Then SetFocus("TXTBrID")
            Else
                If CType(TXTBrID, TextBox).Enabled = True Then SetFocus("TXTBrID")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
