' Moves a staff loan application form's data between the page controls and the shared dataset
' dsFlds, and handles the round trips to the server object objOMan. FnAssignToDataset copies the
' controls into row 0 of four tables, and FnRetriveFromDs copies them back. FnClearDataset and
' FnClearCtls reset each side on its own. The enable functions split the form into a key group
' (TXTSI_No and its find button) and a non-key group, so FnShowNonKeyFlds can switch between them
' with one flag. Execute, print, UI event and page init calls each serialize dsFlds to XML, send
' it, load the reply back into dsFlds, and then run any returned tasks through FnExecuteTask.
Imports TTUTILITIES
Imports System.Xml
Imports System.Web
Imports System.Web.mail
Imports OMFncls
Imports System.Type
Imports System.web.UI
Imports System.web.UI.WebControls
Imports System.web.UI.HtmlControls
Imports DBAccess
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Web.Configuration

Partial Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page
#Region "Dataset"
    ' Assign controls value to dataset
    Function FnAssignToDataset() '1
        ' Only row 0 of each table is used. Each block first adds a blank row when its table is
        ' empty, so the Rows(0) access that follows cannot fail on a fresh dataset.
        Try
            Dim drowFin As DataRow
            Dim drowParFin As DataRow
            Dim drowAdd As DataRow
            Dim drowParAdd As DataRow
            Dim ObjDrow As DataRow
            Dim objdrowCont As DataRow
            Dim Objdrowctlsdef As DataRow
            If dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                drowFin = dsFlds.Tables("CRT_tStaff_Loan_App_Master").NewRow
                dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Add(drowFin)
            End If
            'Assign the loan application details from controls to dataset 
            ObjDrow = dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows(0)
            ' Text fields are stored as typed, with no trimming or validation here, so any checks
            ' must happen before this call.
            ObjDrow.Item("SI_No") = CType(TXTSI_No, TextBox).Text.ToString
            ' Date controls are stored as their text and not parsed, so the dataset holds whatever
            ' format the control shows.
            ObjDrow.Item("Date_Of_Receipt") = TTDDate_Of_Receipt.Text.ToString
            ObjDrow.Item("Branch") = CType(TXTBranch, TextBox).Text.ToString
            ObjDrow.Item("Loan_Application_No") = CType(TXTLoan_Application_No, TextBox).Text.ToString
            ObjDrow.Item("Employee_No") = CType(TXTEmployee_No, TextBox).Text.ToString
            ObjDrow.Item("Employee_Name") = CType(TXTEmployee_Name, TextBox).Text.ToString
            ObjDrow.Item("Designation") = CType(TXTDesignation, TextBox).Text.ToString
            ObjDrow.Item("BranchWhereWorking") = CType(TXTBranchWhereWorking, TextBox).Text.ToString
            ObjDrow.Item("Type_Of_Loan") = CType(TXTType_Of_Loan, TextBox).Text.ToString
            ObjDrow.Item("Purpose") = CType(TXTPurpose, TextBox).Text.ToString
            ' Amounts are read from NumericValue, not Text, so the dataset receives a number.
            ' FnRetriveFromDs writes them back into the control's Text through FnChkDBNull in
            ' "Double" mode.
            ObjDrow.Item("Loan_Amount_Requested") = TTNLoan_Amount_Requested.NumericValue
            ObjDrow.Item("Amount_Recommended") = TTNAmount_Recommended.NumericValue
            ObjDrow.Item("Amount_Sanctioned") = TTNAmount_Sanctioned.NumericValue
            ObjDrow.Item("Date_Of_Sanction") = TTDDate_Of_Sanction.Text.ToString
            ' Remarks is the only field passed through objEncoder. FnRetriveFromDs applies the
            ' matching Decode, so changing one side requires changing the other.
            ObjDrow.Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
            ObjDrow = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                objdrowCont = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(objdrowCont)
            End If
            'Assign the table control details from controls to dataset
            objdrowCont = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' Hidden field values are copied into TBLCONTROL so they become part of dsFlds along
            ' with the form data. HDNBusnsDate maps to the HiddDate column.
            objdrowCont("HiddBrid") = HDNHiddBrid.Value.ToString
            objdrowCont("HiddDate") = HDNBusnsDate.Value.ToString
            objdrowCont = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(Objdrowctlsdef)
            End If
            'Assign the table control default details from controls to dataset
            Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' TBLCONTROLDEF holds page settings kept in hidden fields. They are copied on every
            ' call so that a later FnRetriveFromDs restores them unchanged.
            Objdrowctlsdef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            Objdrowctlsdef("URL") = HDN_URL.Value.ToString
            Objdrowctlsdef("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
            Objdrowctlsdef("DisableAll") = HDNDisableAll.Value.ToString
            Objdrowctlsdef = Nothing

            ' TBLOMTASK also gets its row 0 before the dataset is handed to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                ObjDrow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(ObjDrow)
            End If
            ProcClearOMTaskDS(dsFlds) 'To Clear Tasks

        Catch ex As Exception
            ' Throw with no argument rethrows the original exception with its stack trace, leaving
            ' all handling to the caller.
            Throw
        End Try
    End Function

    'Assign dataset values to controls
    Function FnRetriveFromDs() '2
        Try
            ' The status bar texts for record status and last modification come from FnRtnColValue
            ' and are set before any form field is filled.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim drowFin As DataRow
            Dim drowParFin As DataRow
            Dim drowAdd As DataRow
            Dim drowParAdd As DataRow
            Dim ObjDrow As DataRow
            Dim objdrowCont As DataRow
            Dim Objdrowctlsdef As DataRow

            ' A new blank row holds DBNull in each column, which is why every read below goes
            ' through FnChkDBNull. Retrieving from an empty dataset therefore shows blank fields
            ' instead of failing.
            If dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                drowFin = dsFlds.Tables("CRT_tStaff_Loan_App_Master").NewRow
                dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Add(drowFin)
            End If
            'Assign the loan application details from dataset to controls
            ObjDrow = dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows(0)
            ' TXTSI_No is restored here along with the other fields, even though it belongs to the
            ' key group for clearing and enabling.
            CType(TXTSI_No, TextBox).Text = FnChkDBNull(ObjDrow.Item("SI_No"), "String")
            TTDDate_Of_Receipt.Text = FnChkDBNull(ObjDrow.Item("Date_Of_Receipt"), "String")
            CType(TXTBranch, TextBox).Text = FnChkDBNull(ObjDrow.Item("Branch"), "String")
            CType(TXTLoan_Application_No, TextBox).Text = FnChkDBNull(ObjDrow.Item("Loan_Application_No"), "String")
            CType(TXTEmployee_No, TextBox).Text = FnChkDBNull(ObjDrow.Item("Employee_No"), "String")
            CType(TXTEmployee_Name, TextBox).Text = FnChkDBNull(ObjDrow.Item("Employee_Name"), "String")
            CType(TXTDesignation, TextBox).Text = FnChkDBNull(ObjDrow.Item("Designation"), "String")
            CType(TXTBranchWhereWorking, TextBox).Text = FnChkDBNull(ObjDrow.Item("BranchWhereWorking"), "String")
            CType(TXTType_Of_Loan, TextBox).Text = FnChkDBNull(ObjDrow.Item("Type_Of_Loan"), "String")
            CType(TXTPurpose, TextBox).Text = FnChkDBNull(ObjDrow.Item("Purpose"), "String")
            ' Amounts use the "Double" mode of FnChkDBNull and go into the Text of the numeric
            ' control cast as a TextBox. This is the reverse of reading NumericValue in
            ' FnAssignToDataset.
            CType(TTNLoan_Amount_Requested, TextBox).Text = FnChkDBNull(ObjDrow.Item("Loan_Amount_Requested"), "Double")
            CType(TTNAmount_Recommended, TextBox).Text = FnChkDBNull(ObjDrow.Item("Amount_Recommended"), "Double")
            CType(TTNAmount_Sanctioned, TextBox).Text = FnChkDBNull(ObjDrow.Item("Amount_Sanctioned"), "Double")
            TTDDate_Of_Sanction.Text = FnChkDBNull(ObjDrow.Item("Date_Of_Sanction"), "String")
            ' Decode undoes the Encode applied in FnAssignToDataset, so Remarks are held in the
            ' dataset in encoded form.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(ObjDrow.Item("Remarks"), "String"))
            ObjDrow = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                objdrowCont = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(objdrowCont)
            End If
            'Assign the table control details from dataset to controls
            objdrowCont = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' HiddDate is restored into HDNBusnsDate, mirroring the mapping used in
            ' FnAssignToDataset.
            HDNHiddBrid.Value = FnChkDBNull(objdrowCont("HiddBrid"), "String")
            HDNBusnsDate.Value = FnChkDBNull(objdrowCont("HiddDate"), "String")
            objdrowCont = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(Objdrowctlsdef)
            End If
            'Assign the table control default details from dataset to controls
            Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' The page setting hidden fields are restored from TBLCONTROLDEF using the same four
            ' columns written by FnAssignToDataset.
            HDN_HDU_PK_ID.Value = FnChkDBNull(Objdrowctlsdef("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(Objdrowctlsdef("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(Objdrowctlsdef("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(Objdrowctlsdef("DisableAll"), "String")
            Objdrowctlsdef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                ObjDrow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(ObjDrow)
            End If
            ' FnGetOMTaskGroup receives the dataset only after TBLOMTASK is guaranteed a row 0.
            FnGetOMTaskGroup(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
#Region "Control"
    ' To Clear Parent Form Control values     
    Function FnClearParentFrmCtls()
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Clear Control values
    Function FnClearCtls()
        Try
            ' Only non-key fields are cleared. TXTSI_No is cleared by FnClearKeyCtls, so a key
            ' value can remain while the rest of the form is emptied.
            TTDDate_Of_Receipt.Text = ""
            CType(TXTBranch, TextBox).Text = ""
            CType(TXTLoan_Application_No, TextBox).Text = ""
            CType(TXTEmployee_No, TextBox).Text = ""
            CType(TXTEmployee_Name, TextBox).Text = ""
            CType(TXTDesignation, TextBox).Text = ""
            CType(TXTBranchWhereWorking, TextBox).Text = ""
            CType(TXTType_Of_Loan, TextBox).Text = ""
            CType(TXTPurpose, TextBox).Text = ""
            CType(TTNLoan_Amount_Requested, TextBox).Text = ""
            CType(TTNAmount_Recommended, TextBox).Text = ""
            CType(TTNAmount_Sanctioned, TextBox).Text = ""
            TTDDate_Of_Sanction.Text = ""
            ' Remarks is set to the decoded form of an empty string, keeping the same Decode path
            ' as FnRetriveFromDs.
            MULRemarks.Text = objEncoder.Decode("")
            ' The hidden fields behind TBLCONTROL and TBLCONTROLDEF are cleared as well, so a
            ' following FnAssignToDataset writes empty strings into those rows.
            HDNHiddBrid.Value = ""
            HDNBusnsDate.Value = ""

            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Clear Parent form key Control values   
    Function FnClearParentFrmKeyCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Clear Key Control values
    Function FnClearKeyCtls()
        Try
            ' SI_No is the only key field. Clearing it separately from FnClearCtls lets callers
            ' reset the key and the rest of the form independently.
            CType(TXTSI_No, TextBox).Text = ""

        Catch ex As Exception
            Throw
        End Try
    End Function
    'Set Focus to  First Control group and Control values 
    Function FnFocusToFirstCtl() '5
        Try
            ' Both branches are identical, so child and stand-alone pages focus the same element,
            ' and focus moves only when the receipt date control is enabled.
            If IsChildPage = True Then
                If TTDDate_Of_Receipt.Enabled = True Then
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If
            Else
                If TTDDate_Of_Receipt.Enabled = True Then
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
#Region "Enable"

    'Enable Parent Form Control Group 
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    'Enable Control Group 
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            ' Every non-key input, including the amounts and Remarks, follows the one flag.
            ' TXTSI_No is handled by FnEnableKeyCtls, so the two groups can be set to opposite
            ' states.
            TTDDate_Of_Receipt.Enabled = Enabled
            ' TextBox fields are cast to WebControl because only the Enabled property is needed.
            CType(TXTBranch, WebControl).Enabled = Enabled
            CType(TXTLoan_Application_No, WebControl).Enabled = Enabled
            CType(TXTEmployee_No, WebControl).Enabled = Enabled
            CType(TXTEmployee_Name, WebControl).Enabled = Enabled
            CType(TXTDesignation, WebControl).Enabled = Enabled
            CType(TXTBranchWhereWorking, WebControl).Enabled = Enabled
            CType(TXTType_Of_Loan, WebControl).Enabled = Enabled
            CType(TXTPurpose, WebControl).Enabled = Enabled
            CType(TTNLoan_Amount_Requested, WebControl).Enabled = Enabled
            CType(TTNAmount_Recommended, WebControl).Enabled = Enabled
            CType(TTNAmount_Sanctioned, WebControl).Enabled = Enabled
            TTDDate_Of_Sanction.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Parent Form Button Enable

    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ' Button Enable
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Parent Form Enable Key Control Group 
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    ' Enable Key Control Group 
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' The key text box is enabled here and its find button in FnEnableSubKeyCtls.
            ' FnShowNonKeyFlds passes both the same flag.
            CType(TXTSI_No, WebControl).Enabled = Enabled

        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            ' The find buttons are HTML controls, so they use Disabled, the inverse of Enabled,
            ' plus a CSS class swap.
            TTFTXTSI_No.Disabled = Not Enabled
            ' Removing the class first leaves exactly one of the two classes, find or
            ' finddisabled, on the button after the Add below.
            TTFTXTSI_No.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTSI_No.Attributes.Add("Class", "find")
            Else
                TTFTXTSI_No.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ' Parent Form Enable Sub Control group
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Enable Sub Control group
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            ' The Branch and Employee_No find buttons belong to the non-key group. They follow the
            ' same Disabled and find/finddisabled rule as the key find button.
            TTFTXTBranch.Disabled = Not Enabled
            TTFTXTEmployee_No.Disabled = Not Enabled
            TTFTXTBranch.Attributes.Remove("Class")
            TTFTXTEmployee_No.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBranch.Attributes.Add("Class", "find")
                TTFTXTEmployee_No.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch.Attributes.Add("Class", "finddisabled")
                TTFTXTEmployee_No.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

    'To Get or Set xml string to hidden field
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            ' When SetXml is False, Hdnxml is left as it is. A missing table or an empty table
            ' raises an exception here, which is rethrown.
            If SetXml = True Then
                ' Assigning the item to Value converts it to a String, so a DBNull item fails that
                ' conversion.
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only row 0 of each table in the dataset is reset. The controls are untouched, so pair this
    ''' with FnClearCtls or FnRetriveFromDs to clear the screen too.
    ''' </summary>
    Function FnClearDataset() '1
        Try
            Dim drowFin As DataRow
            Dim drowParFin As DataRow
            Dim drowAdd As DataRow
            Dim drowParAdd As DataRow
            Dim ObjDrow As DataRow
            Dim objdrowCont As DataRow
            Dim Objdrowctlsdef As DataRow
            If dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                drowFin = dsFlds.Tables("CRT_tStaff_Loan_App_Master").NewRow
                dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Add(drowFin)
            End If
            'Clear the loan application details in dataset 
            ObjDrow = dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows(0)
            ' Text columns become "" and the three amounts become 0 rather than DBNull, so no
            ' column is left DBNull after clearing.
            ObjDrow.Item("SI_No") = ""
            ObjDrow.Item("Date_Of_Receipt") = ""
            ObjDrow.Item("Branch") = ""
            ObjDrow.Item("Loan_Application_No") = ""
            ObjDrow.Item("Employee_No") = ""
            ObjDrow.Item("Employee_Name") = ""
            ObjDrow.Item("Designation") = ""
            ObjDrow.Item("BranchWhereWorking") = ""
            ObjDrow.Item("Type_Of_Loan") = ""
            ObjDrow.Item("Purpose") = ""
            ObjDrow.Item("Loan_Amount_Requested") = 0
            ObjDrow.Item("Amount_Recommended") = 0
            ObjDrow.Item("Amount_Sanctioned") = 0
            ObjDrow.Item("Date_Of_Sanction") = ""
            ObjDrow.Item("Remarks") = ""
            ObjDrow = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                objdrowCont = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(objdrowCont)
            End If
            'Clear the table control details in dataset
            objdrowCont = dsFlds.Tables("TBLCONTROL").Rows(0)
            objdrowCont("HiddBrid") = ""
            objdrowCont("HiddDate") = ""
            objdrowCont = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(Objdrowctlsdef)
            End If
            'Clear the table control default details in dataset
            Objdrowctlsdef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            Objdrowctlsdef("HDU_PK_ID") = ""
            Objdrowctlsdef("URL") = ""
            Objdrowctlsdef("DynTlBrChange") = ""
            Objdrowctlsdef("DisableAll") = ""
            Objdrowctlsdef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                'If no rows in dataset, then adding new blank row
                ObjDrow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(ObjDrow)
            End If
            ProcClearOMTaskDS(dsFlds) 'To Clear Tasks

        Catch ex As Exception
            Throw
        End Try
    End Function

    ' Show/Enable NonKey, Enable Key fields
    '   Parameters 
    '           ShwNonKeyflds  - True - Enable/Show Nonkey fields & Disable/Hide Keyfields
    '                           - False - Enable/Show Keyfields & Disable/Hide Nonkey fields
    '           IsSetFocus     - True - Set Focus after Enable/Disable actions
    '                        - False - Doesn't set Focus after Enable/Disable actions
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        ' FnShowNonKeyFlds(True) on a stand-alone page enables the parent non-key and sub controls
        ' and disables the parent key ones. It also enables this page's fields and the
        ' Branch/Employee find buttons, disables TXTSI_No and its find button, and then focuses
        ' the receipt date. On a child page the four parent calls always get False.
        Try
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False) '4a
                FnEnableParentFrmSubCtls(False) '4b
                FnEnableParentFrmKeyCtls(False) '4c
                FnEnableParentFrmSubKeyCtls(False) '4d
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds) '4a
                FnEnableParentFrmSubCtls(ShwNonKeyflds) '4b
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds) '4c
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds) '4d
            End If
            ' The key group always receives the opposite flag to the non-key group, so the user
            ' edits either the key or the details, never both.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)   '4e
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds) '4f
            ' Focus goes to the first control of the group that was just enabled. Passing
            ' IsSetFocus as False changes the enabled state only.
            If IsSetFocus = True Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl() '5
                Else
                    FnFocusToFirstKCtl()
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    'Set Focus to  First Key Control group and Control values
    Function FnFocusToFirstKCtl() '6
        Try
            If IsChildPage = True Then
                ' Both branches are identical, and focus is set on TXTSI_No only when it is
                ' enabled.
                If CType(TXTSI_No, WebControl).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            Else
                If CType(TXTSI_No, WebControl).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Execute INS/UPD functions
    Function FnExecuteValues() '7
        Try
            ' Order matters here. Controls are copied into dsFlds first, then the timestamp is
            ' set, and only then is the dataset serialized. Skipping the copy would send stale
            ' values.
            FnAssignToDataset()
            ' The evDateTime text is today's date formatted with Global_asax.DateFormat, then two
            ' spaces, then the current time of day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), False)
            ' FnSetToDB receives XML built from ColnEntVar and dsFlds and returns a string array.
            ' Element 0 is the result handed to the caller, and element 1 is XML that
            ' FuncGetXMLString loads back into ColnEntVar and dsFlds.
            Dim StrRtnValues() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRtnValues(0)
            ' Tasks run only after the reply has been applied, so FnExecuteTask reads evTaskName
            ' after the round trip.
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    'Execute Printing functions
    Function FnPrintValues() '8
        Try
            ' Printing follows exactly the same send path as FnExecuteValues, including FnSetToDB
            ' and the task run.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrRtnValues(0)

            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
    'Execute Hyperlink Function during UIEvents
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), False)
            ' This is the same round trip but through FnCallFrmUIEvent, which also receives
            ' CtlName and EventName. Element 0 of its reply becomes this function's return value.
            Dim StrRtnValues() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrRtnValues(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Execute Page Initialise functions
    Function FnPageInitFuncs() As String '7
        Try
            ' Unlike the other round trips, FnAssignToDataset is not called first, so the dataset
            ' is sent as it stands, with only evDateTime updated.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrRtnValues(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    'Split the task group and build the client script calls or run the server tasks
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim intCnt As Integer
            Dim intUpper As Integer
            ' With Value "T1|T2" and FnName "FnExecuteTasks", the function returns
            ' "FnExecuteTasks('T1');FnExecuteTasks('T2');". With an empty FnName, T1 and T2 are
            ' each passed to FnExeCuteServerTasks and no script text is built.
            Dim StrTasks() As String = Split(Value, "|")
            intUpper = StrTasks.Length - 1
            For intCnt = 0 To intUpper
                If FnName <> "" Then
                    ' The function's own name serves as the accumulator. It starts as Nothing,
                    ' which the & operator treats as an empty string. Each task name is inserted
                    ' as is between single quotes.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrTasks(intCnt) & "');"
                Else
                    FnExeCuteServerTasks(StrTasks(intCnt))
                End If
            Next
            Return FnSplitTaskGrp
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Execute the tasks returned by the server
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The task list is kept in ViewState, so it is available on later postbacks of the
            ' page.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim StrScript As String
            ' A String comparison with "" in Visual Basic treats Nothing as equal, so a missing
            ' task name skips both the script and the server tasks.
            If ViewState("ScrTaskName") <> "" Then
                StrScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Separate keys let a normal call and a call with IsFromPB each register their own
                ' script. A second registration under the same key in one request is ignored by
                ' RegisterStartupScript.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrScript)
                End If
                ' The same list is split again with an empty function name, so every task also
                ' runs on the server after the client script has been queued.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' AsgnEntColintoStorage runs only when the reply named at least one task.
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
