' Moves data both ways between the loan rephasement form's controls and the single working rows of
' the dsFlds DataSet, and drives the server round trips that use that DataSet. FnAssignToDataset
' copies control values into row 0 of CRT_tRephaseReg, TBLCONTROL and TBLCONTROLDEF, while
' FnRetriveFromDs copies the same columns back into the controls. FnExecuteValues, FnPrintValues
' and FnUIEventRtnFuncs first call FnAssignToDataset, then stamp evDateTime, serialize dsFlds
' through objXmlMsg, send it through objOMan and parse the returned XML back into dsFlds. The
' enable, clear and focus helpers split the form into a key section (SI_No) and a non-key section,
' and FnShowNonKeyFlds switches between them.
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports TTUtils
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page




    ''' <summary>
    ''' Each table gets a blank row when it is empty so that Rows(0) can be read without an index
    ''' error. Numeric TTN controls are written through NumericValue, while dates and plain text go
    ''' in as strings. The two free-text fields pass through objEncoder.Encode, and FnRetriveFromDs
    ''' reverses this with Decode. The Catch only rethrows, so any failure reaches the caller
    ''' unchanged.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim drwCRT_tRephaseReg As DataRow
            Dim drwTBLCONTROL As DataRow
            Dim drwTBLCONTROLDEF As DataRow
            Dim drwTBLOMTASK As DataRow
            If dsFlds.Tables("CRT_tRephaseReg").Rows.Count <= 0 Then
                drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").NewRow
                dsFlds.Tables("CRT_tRephaseReg").Rows.Add(drwCRT_tRephaseReg)
            End If
            ' Only row 0 is used, so the form maps to exactly one record even if the table holds
            ' more rows.
            drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").Rows(0)
            drwCRT_tRephaseReg("SI_No") = CType(TXTSI_No, TextBox).Text.ToString()
            drwCRT_tRephaseReg("LANo") = CType(TXTLANo, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Branch_Id") = CType(TXTBranch_Id, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Product_Name") = CType(TXTProduct_Name, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Loan_Acc_No") = CType(TXTLoan_Acc_No, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Name_Of_The_Borrower") = CType(TXTName_Of_The_Borrower, TextBox).Text.ToString()
            drwCRT_tRephaseReg("As_On_Date") = TTDAs_On_Date.Text.ToString()
            drwCRT_tRephaseReg("Org_Sanction_Amt") = TTNOrg_Sanction_Amt.NumericValue
            drwCRT_tRephaseReg("Prin_Bal_OutStanding") = TTNPrin_Bal_OutStanding.NumericValue
            drwCRT_tRephaseReg("Org_Repay_Period") = CType(TXTOrg_Repay_Period, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Amt_Rephased") = TTNAmt_Rephased.NumericValue
            drwCRT_tRephaseReg("Dat_Of_Rephasement") = TTDDat_Of_Rephasement.Text.ToString()
            drwCRT_tRephaseReg("Rephase_Period") = CType(TXTRephase_Period, TextBox).Text.ToString()
            drwCRT_tRephaseReg("Rat_Of_Int_Rephase") = TTNRat_Of_Int_Rephase.NumericValue

            ' These multi-line fields are stored encoded, so anything that reads these columns
            ' directly must decode them with the same objEncoder.
            drwCRT_tRephaseReg("Int_Penalty_Chages_Paid") = objEncoder.Encode(MULInt_Penalty_Chages_Paid.Text.ToString())
            drwCRT_tRephaseReg("Reason_Rephase") = objEncoder.Encode(MULReason_Rephase.Text.ToString())
            drwCRT_tRephaseReg("Manager_Provide_Loan") = CType(TXTManager_Provide_Loan, TextBox).Text.ToString()
            ' The hidden operating-branch id travels with the record row, not with TBLCONTROL.
            drwCRT_tRephaseReg("OprBrID") = HDNOprBrID.Value.ToString()
            drwCRT_tRephaseReg = Nothing
            ' TBLCONTROL holds only the hidden branch id, in its own single-row table.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            drwTBLCONTROL("HdnBrId") = HDNHdnBrId.Value.ToString()
            drwTBLCONTROL = Nothing
            ' TBLCONTROLDEF carries page state held in hidden fields: the record key, the URL and
            ' two flags. They are copied here so they survive the server round trip.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drwTBLCONTROLDEF("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            drwTBLCONTROLDEF("URL") = HDN_URL.Value.ToString()
            drwTBLCONTROLDEF("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
            drwTBLCONTROLDEF("DisableAll") = HDNDisableAll.Value.ToString()

            drwTBLCONTROLDEF = Nothing
            ' A TBLOMTASK row is ensured before ProcClearOMTaskDS runs, so that call always finds
            ' at least one row.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This is the reverse of FnAssignToDataset and is run after dsFlds has been refilled from a
    ''' server reply. The four status spans are filled first from FnRtnColValue, then every control
    ''' is set from row 0 of its table.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim drwCRT_tRephaseReg As DataRow
            Dim drwTBLCONTROL As DataRow
            Dim drwTBLCONTROLDEF As DataRow
            Dim drwTBLOMTASK As DataRow
            ' The same missing-row guard as on save, so a reply without a record row gives a blank
            ' form instead of an exception.
            If dsFlds.Tables("CRT_tRephaseReg").Rows.Count <= 0 Then
                drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").NewRow
                dsFlds.Tables("CRT_tRephaseReg").Rows.Add(drwCRT_tRephaseReg)
            End If
            drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").Rows(0)
            CType(TXTSI_No, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("SI_No"), "String")
            CType(TXTLANo, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("LANo"), "String")
            CType(TXTBranch_Id, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Branch_Id"), "String")
            CType(TXTProduct_Name, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Product_Name"), "String")
            CType(TXTLoan_Acc_No, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Loan_Acc_No"), "String")
            CType(TXTName_Of_The_Borrower, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Name_Of_The_Borrower"), "String")
            TTDAs_On_Date.Text = FnChkDBNull(drwCRT_tRephaseReg("As_On_Date"), "String")
            ' The TTN numeric controls are cast to TextBox and filled with the "Double" form of
            ' the column, whereas saving reads their NumericValue.
            CType(TTNOrg_Sanction_Amt, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Org_Sanction_Amt"), "Double")
            CType(TTNPrin_Bal_OutStanding, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Prin_Bal_OutStanding"), "Double")
            CType(TXTOrg_Repay_Period, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Org_Repay_Period"), "String")
            CType(TTNAmt_Rephased, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Amt_Rephased"), "Double")
            TTDDat_Of_Rephasement.Text = FnChkDBNull(drwCRT_tRephaseReg("Dat_Of_Rephasement"), "String")
            CType(TXTRephase_Period, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Rephase_Period"), "String")
            CType(TTNRat_Of_Int_Rephase, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Rat_Of_Int_Rephase"), "Double")
            ' The stored text is first checked with FnChkDBNull and then decoded, which reverses
            ' the Encode applied in FnAssignToDataset.
            MULInt_Penalty_Chages_Paid.Text = objEncoder.Decode(FnChkDBNull(drwCRT_tRephaseReg("Int_Penalty_Chages_Paid"), "String"))
            MULReason_Rephase.Text = objEncoder.Decode(FnChkDBNull(drwCRT_tRephaseReg("Reason_Rephase"), "String"))
            CType(TXTManager_Provide_Loan, TextBox).Text = FnChkDBNull(drwCRT_tRephaseReg("Manager_Provide_Loan"), "String")
            HDNOprBrID.Value = FnChkDBNull(drwCRT_tRephaseReg("OprBrID"), "String")
            drwCRT_tRephaseReg = Nothing
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNHdnBrId.Value = FnChkDBNull(drwTBLCONTROL("HdnBrId"), "String")
            drwTBLCONTROL = Nothing
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(drwTBLCONTROLDEF("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drwTBLCONTROLDEF("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(drwTBLCONTROLDEF("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drwTBLCONTROLDEF("DisableAll"), "String")

            drwTBLCONTROLDEF = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If
            ' The task-group row is handed to FnGetOMTaskGroup only after all control values are
            ' in place.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Contains no statements, so calling it changes nothing on the page.
    ''' </summary>
    Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Empties the non-key controls and the hidden control-state fields. SI_No is left alone
    ''' because FnClearKeyCtls clears it, and HDNOprBrID is not touched here.
    ''' </summary>
    Function FnClearCtls()
        Try
            '''' Clear all Controls
            CType(TXTLANo, TextBox).Text = ""
            CType(TXTBranch_Id, TextBox).Text = ""
            CType(TXTProduct_Name, TextBox).Text = ""
            CType(TXTLoan_Acc_No, TextBox).Text = ""
            CType(TXTName_Of_The_Borrower, TextBox).Text = ""
            TTDAs_On_Date.Text = ""
            CType(TTNOrg_Sanction_Amt, TextBox).Text = ""
            CType(TTNPrin_Bal_OutStanding, TextBox).Text = ""
            CType(TXTOrg_Repay_Period, TextBox).Text = ""
            CType(TTNAmt_Rephased, TextBox).Text = ""
            TTDDat_Of_Rephasement.Text = ""
            CType(TXTRephase_Period, TextBox).Text = ""
            CType(TTNRat_Of_Int_Rephase, TextBox).Text = ""

            ' The multi-line fields are reset through the same decoder that is used when loading.
            MULInt_Penalty_Chages_Paid.Text = objEncoder.Decode("")
            MULReason_Rephase.Text = objEncoder.Decode("")
            CType(TXTManager_Provide_Loan, TextBox).Text = ""
            HDNHdnBrId.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""

        Catch
            Throw
        End Try
    End Function

    Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears only the key field, so a caller can start a new lookup without wiping the details
    ''' section.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            CType(TXTSI_No, TextBox).Text = ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both the child-page and the stand-alone branches give focus to TXTLANo. Focus is set only
    ''' when that box is enabled, because a disabled control cannot take focus.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If CType(TXTLANo, TextBox).Enabled Then SetFocus("TXTLANo")
            Else
                If CType(TXTLANo, TextBox).Enabled Then SetFocus("TXTLANo")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Has no statements; FnShowNonKeyFlds calls it and the other empty parent helpers as part of a
    ''' fixed sequence.
    ''' </summary>
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles every editable non-key input together. The key field, the hidden fields and the find
    ''' buttons are handled by separate helpers.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            '' Enable/Disable Web Control and HTML Control on this Disableing part of the Page.
            CType(TXTLANo, TextBox).Enabled = Enabled
            CType(TXTBranch_Id, TextBox).Enabled = Enabled
            CType(TXTProduct_Name, TextBox).Enabled = Enabled
            CType(TXTLoan_Acc_No, TextBox).Enabled = Enabled
            CType(TXTName_Of_The_Borrower, TextBox).Enabled = Enabled
            TTDAs_On_Date.Enabled = Enabled
            CType(TTNOrg_Sanction_Amt, TextBox).Enabled = Enabled
            CType(TTNPrin_Bal_OutStanding, TextBox).Enabled = Enabled
            CType(TXTOrg_Repay_Period, TextBox).Enabled = Enabled
            CType(TTNAmt_Rephased, TextBox).Enabled = Enabled
            TTDDat_Of_Rephasement.Enabled = Enabled
            CType(TXTRephase_Period, TextBox).Enabled = Enabled
            CType(TTNRat_Of_Int_Rephase, TextBox).Enabled = Enabled
            MULInt_Penalty_Chages_Paid.Enabled = Enabled
            MULReason_Rephase.Enabled = Enabled
            CType(TXTManager_Provide_Loan, TextBox).Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles only the SI_No key box; its find button is handled by FnEnableSubKeyCtls.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTSI_No, TextBox).Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Disables the SI_No find button and swaps its CSS class so its look matches its state. For
    ''' example, Enabled = False sets Disabled to True and the class to "finddisabled".
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSI_No.Disabled = Not Enabled
            ' The old class entry is removed first so the button ends up with just one class
            ' value.
            TTFTXTSI_No.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTSI_No.Attributes.Add("Class", "find")
            Else
                TTFTXTSI_No.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The same pattern as FnEnableSubKeyCtls, applied to the Branch_Id and Product_Name find
    ''' buttons of the non-key section.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBranch_Id.Disabled = Not Enabled
            TTFTXTProduct_Name.Disabled = Not Enabled
            TTFTXTBranch_Id.Attributes.Remove("Class")
            TTFTXTProduct_Name.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBranch_Id.Attributes.Add("Class", "find")
                TTFTXTProduct_Name.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch_Id.Attributes.Add("Class", "finddisabled")
                TTFTXTProduct_Name.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the named column of row 0 into the Hdnxml hidden field only when SetXml is True; when
    ''' it is False the call does nothing. An empty table makes Rows(0) throw, and that error is
    ''' rethrown.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resets the working rows instead of deleting them. Text columns become "" and the four
    ''' numeric columns become 0, so they never hold an empty string. Missing rows are created
    ''' first, as in FnAssignToDataset.
    ''' </summary>
    Function FnClearDataset()
        Try
            '''' Clear Data row from the DataSet
            Dim drwCRT_tRephaseReg As DataRow
            Dim drwTBLCONTROL As DataRow
            Dim drwTBLCONTROLDEF As DataRow
            Dim drwTBLOMTASK As DataRow
            If dsFlds.Tables("CRT_tRephaseReg").Rows.Count <= 0 Then
                drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").NewRow
                dsFlds.Tables("CRT_tRephaseReg").Rows.Add(drwCRT_tRephaseReg)
            End If
            drwCRT_tRephaseReg = dsFlds.Tables("CRT_tRephaseReg").Rows(0)
            drwCRT_tRephaseReg("SI_No") = ""
            drwCRT_tRephaseReg("LANo") = ""
            drwCRT_tRephaseReg("Branch_Id") = ""
            drwCRT_tRephaseReg("Product_Name") = ""
            drwCRT_tRephaseReg("Loan_Acc_No") = ""
            drwCRT_tRephaseReg("Name_Of_The_Borrower") = ""
            drwCRT_tRephaseReg("As_On_Date") = ""
            drwCRT_tRephaseReg("Org_Sanction_Amt") = 0
            drwCRT_tRephaseReg("Prin_Bal_OutStanding") = 0
            drwCRT_tRephaseReg("Org_Repay_Period") = ""
            drwCRT_tRephaseReg("Amt_Rephased") = 0
            drwCRT_tRephaseReg("Dat_Of_Rephasement") = ""
            drwCRT_tRephaseReg("Rephase_Period") = ""
            drwCRT_tRephaseReg("Rat_Of_Int_Rephase") = 0

            drwCRT_tRephaseReg("Int_Penalty_Chages_Paid") = ""
            drwCRT_tRephaseReg("Reason_Rephase") = ""
            drwCRT_tRephaseReg("Manager_Provide_Loan") = ""
            drwCRT_tRephaseReg("OprBrID") = ""
            drwCRT_tRephaseReg = Nothing
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            drwTBLCONTROL("HdnBrId") = ""
            drwTBLCONTROL = Nothing
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drwTBLCONTROLDEF("HDU_PK_ID") = ""
            drwTBLCONTROLDEF("URL") = ""
            drwTBLCONTROLDEF("DynTlBrChange") = ""
            drwTBLCONTROLDEF("DisableAll") = ""

            drwTBLCONTROLDEF = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If
            ' The task dataset is reset the same way it is after saving, so a cleared record
            ' carries no pending tasks.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Switches the form between key entry and detail editing. The two sections always take
    ''' opposite states: True enables the details and locks SI_No, and False does the reverse. On a
    ''' child page every parent-form helper gets False, so the parent stays locked whatever the
    ''' flag.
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
            ' The page's own sections are set after the parent calls, in the order details, detail
            ' finds, key, key find.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus goes to the first control of whichever section was just enabled, unless the
            ' caller passes IsSetFocus = False.
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    '' Set Focus to the First Control of the Non Key Section
                    FnFocusToFirstCtl()
                Else
                    '' Set Focus to the First Control of the Key Section
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Like FnFocusToFirstCtl, but targets the SI_No key box. Both branches do the same thing.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If CType(TXTSI_No, TextBox).Enabled Then SetFocus("TXTSI_No")
            Else
                If CType(TXTSI_No, TextBox).Enabled Then SetFocus("TXTSI_No")
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Save path. FnAssignToDataset must run first, otherwise the serialized XML would carry stale
    ''' control values. Element 1 of the reply array is parsed back into dsFlds, and element 0 is
    ''' returned to the caller.
    ''' </summary>
    Function FnExecuteValues()
        Dim strRetMsgarray() As String
        Try
            FnAssignToDataset()
            '' Calls MessageManger Which Inturn Calls N-Tier AddUpdate Methods
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            strRetMsgarray = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRetMsgarray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strRetMsgarray(0)
            ' FnExecuteTask(False) runs only after the reply has been merged into dsFlds, so it
            ' sees the server's updated values.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same save round trip as FnExecuteValues, through FnSetToDB, and returns element
    ''' 0 of the reply.
    ''' </summary>
    Function FnPrintValues()
        Dim strRetMsgarray() As String
        Try
            FnAssignToDataset()
            '' Calls MessageManger Which Inturn Calls N-Tier AddUpdate Methods
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            strRetMsgarray = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            '' Added for Common Xml Return DataStructure Implementation
            objXmlMsg.FuncGetXMLString(strRetMsgarray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strRetMsgarray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sends the current form state with the name of the control and the event that fired it, so a
    ''' server-side handler can react. The reply is merged back into dsFlds before FnExecuteTask
    ''' runs.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strRetMsgarray() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            '' Calls MessageManger Which Inturn Calls N-Tier Methods
            strRetMsgarray = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            '' Added for Common Xml Return DataStructure Implementation
            objXmlMsg.FuncGetXMLString(strRetMsgarray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strRetMsgarray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other round trips, this does not call FnAssignToDataset first, so dsFlds is sent
    ''' as it is rather than rebuilt from the controls.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Dim strRetMsgarray() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            '' Calls MessageManger Which Inturn Calls N-Tier Methods
            strRetMsgarray = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            '' Added for Common Xml Return DataStructure Implementation
            objXmlMsg.FuncGetXMLString(strRetMsgarray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strRetMsgarray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits a "|"-separated list of tasks. When FnName is given, it returns one script call per
    ''' item; for example, Value "A|B" with FnName "Run" gives "Run('A');Run('B');". When FnName is
    ''' empty, each item is run at once through FnExeCuteServerTasks and the result is never
    ''' assigned, so it comes back as Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim StrArr() As String
        Dim i As Integer
        Try
            StrArr = Split(Value, "|")
            For i = 0 To StrArr.Length - 1
                If FnName <> "" Then
                    ' The result starts as Nothing, and string concatenation treats Nothing as
                    ' empty, so the first item needs no special case.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrArr(i) & "');"
                Else
                    FnExeCuteServerTasks(StrArr(i))
                End If
            Next
        Catch
            Throw
        End Try
    End Function
End Class
