' Moves one record between the form's controls and the first row of four tables in dsFlds, and
' round-trips that dataset as XML through objOMan. FnAssignToDataset copies the controls into the
' rows and FnRetriveFromDs copies them back, so the two must stay paired column for column.
' FnClearDataset and the FnClear methods blank each side. FnShowNonKeyFlds switches the form
' between entering the key (SI_No) and editing the other fields. The send methods first assign,
' then stamp evDateTime, serialize, and merge the returned XML back into dsFlds, and only then
' call FnExecuteTask, which reads the task names that the reply left in evTaskName.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports System.Web.Security
Imports TPlusDAL

Imports System.Xml.XPath



Imports Application_Path
Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page


#Region " Function: FnAssignToDataset"
    ''' <summary>
    ''' Copies the form into dsFlds before any send. Visible fields go to row 0 of CRT_tPenWaiReg
    ''' and hidden fields to TBLCONTROL and TBLCONTROLDEF. Amount fields use NumericValue so the
    ''' columns receive numbers, while date fields are stored as their text. The function returns no
    ''' value.
    ''' </summary>
    Function FnAssignToDataset()
        Try

            Dim drCRT_tPenWaiReg As DataRow
            Dim drTBLOMTASK As DataRow
            Dim drTBLCONTROL As DataRow
            Dim drTBLCONTROLDEF As DataRow

            ' Each table gets a blank row when it is empty, because every write below goes to
            ' Rows(0), and Rows(0) on an empty table throws.
            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 Then
                drCRT_tPenWaiReg = dsFlds.Tables("CRT_tPenWaiReg").NewRow
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(drCRT_tPenWaiReg)
            End If

            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                .Item("SI_No") = CType(TXTSI_No, TextBox).Text.ToString
                .Item("Date_Of_Receipt") = TTDDate_Of_Receipt.Text.ToString
                .Item("LANo") = CType(TXTLANo, TextBox).Text.ToString
                .Item("Branch_Id") = CType(TXTBranch_Id, TextBox).Text.ToString
                .Item("DProduct_Name") = DTXTProduct_Name.Text.ToString
                .Item("Product_Name") = CType(TXTProduct_Name, TextBox).Text.ToString
                .Item("AccNo") = CType(TXTAccNo, TextBox).Text.ToString
                .Item("Name_Of_The_Party") = CType(TXTName_Of_The_Party, TextBox).Text.ToString
                .Item("Name_Of_Gurantor") = CType(TXTName_Of_Gurantor, TextBox).Text.ToString
                .Item("Loan_Amount") = TTNLoan_Amount.NumericValue
                .Item("Total_Dues") = TTNTotal_Dues.NumericValue
                .Item("Int_Penalty_Charge") = TTNInt_Penalty_Charge.NumericValue
                .Item("Penalty_Waived") = TTNPenalty_Waived.NumericValue
                .Item("Dat_Of_Sanction") = TTDDat_Of_Sanction.Text.ToString
                .Item("Tot_Amt_Collected") = TTNTot_Amt_Collected.NumericValue
                .Item("Dat_Of_Collection") = TTDDat_Of_Collection.Text.ToString

                ' Remarks is stored encoded, and FnRetriveFromDs decodes it, so changing one side
                ' means changing the other.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OprBrID") = HDNOprBrID.Value.ToString
            End With


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            ' TBLOMTASK only needs a row to exist here; no control values are written to it.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnRetriveFromDs"
    ''' <summary>
    ''' Reverse of FnAssignToDataset. It fills the status labels and then every control from row 0
    ''' of the same tables, creating blank rows first so an empty reply still yields an empty form
    ''' instead of an exception.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' The four status labels come from entity column values through FnRtnColValue, not
            ' from the dataset tables.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim drCRT_tPenWaiReg As DataRow
            Dim drTBLOMTASK As DataRow
            Dim drTBLCONTROL As DataRow
            Dim drTBLCONTROLDEF As DataRow

            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 Then
                drCRT_tPenWaiReg = dsFlds.Tables("CRT_tPenWaiReg").NewRow
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(drCRT_tPenWaiReg)
            End If

            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                CType(TXTSI_No, TextBox).Text = FnChkDBNull(.Item("SI_No"), "String")
                TTDDate_Of_Receipt.Text = FnChkDBNull(.Item("Date_Of_Receipt"), "String")
                CType(TXTLANo, TextBox).Text = FnChkDBNull(.Item("LANo"), "String")
                CType(TXTBranch_Id, TextBox).Text = FnChkDBNull(.Item("Branch_Id"), "String")
                DTXTProduct_Name.Text = FnChkDBNull(.Item("DProduct_Name"), "String")
                CType(TXTProduct_Name, TextBox).Text = FnChkDBNull(.Item("Product_Name"), "String")
                CType(TXTAccNo, TextBox).Text = FnChkDBNull(.Item("AccNo"), "String")
                CType(TXTName_Of_The_Party, TextBox).Text = FnChkDBNull(.Item("Name_Of_The_Party"), "String")
                CType(TXTName_Of_Gurantor, TextBox).Text = FnChkDBNull(.Item("Name_Of_Gurantor"), "String")
                ' Amount columns are read in "Double" mode and written as TextBox text. The CType
                ' calls require the TTN controls to be TextBox-derived, or they throw.
                CType(TTNLoan_Amount, TextBox).Text = FnChkDBNull(.Item("Loan_Amount"), "Double")
                CType(TTNTotal_Dues, TextBox).Text = FnChkDBNull(.Item("Total_Dues"), "Double")
                CType(TTNInt_Penalty_Charge, TextBox).Text = FnChkDBNull(.Item("Int_Penalty_Charge"), "Double")
                CType(TTNPenalty_Waived, TextBox).Text = FnChkDBNull(.Item("Penalty_Waived"), "Double")
                TTDDat_Of_Sanction.Text = FnChkDBNull(.Item("Dat_Of_Sanction"), "String")
                CType(TTNTot_Amt_Collected, TextBox).Text = FnChkDBNull(.Item("Tot_Amt_Collected"), "Double")
                TTDDat_Of_Collection.Text = FnChkDBNull(.Item("Dat_Of_Collection"), "String")
                ' Decode undoes the Encode applied to Remarks in FnAssignToDataset.
                MULRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("Remarks"), "String"))

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                HDNOprBrID.Value = FnChkDBNull(.Item("OprBrID"), "String")
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If

            ' The dataset is handed to FnGetOMTaskGroup only after the TBLOMTASK row is guaranteed
            ' to exist.
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnClearParentFrmCtls"
    Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnClearCtls"
    ''' <summary>
    ''' Blanks the non-key controls and the TBLCONTROLDEF hidden fields. The key field SI_No is left
    ''' to FnClearKeyCtls, and HDNOprBrID is not touched here.
    ''' </summary>
    Function FnClearCtls()
        Try

            TTDDate_Of_Receipt.Text = ""
            CType(TXTLANo, TextBox).Text = ""
            CType(TXTBranch_Id, TextBox).Text = ""
            DTXTProduct_Name.Text = ""
            CType(TXTProduct_Name, TextBox).Text = ""
            CType(TXTAccNo, TextBox).Text = ""
            CType(TXTName_Of_The_Party, TextBox).Text = ""
            CType(TXTName_Of_Gurantor, TextBox).Text = ""
            CType(TTNLoan_Amount, TextBox).Text = ""
            CType(TTNTotal_Dues, TextBox).Text = ""
            CType(TTNInt_Penalty_Charge, TextBox).Text = ""
            CType(TTNPenalty_Waived, TextBox).Text = ""
            TTDDat_Of_Sanction.Text = ""
            CType(TTNTot_Amt_Collected, TextBox).Text = ""
            TTDDat_Of_Collection.Text = ""

            ' Remarks is cleared through the same decoder used when it is filled from the dataset.
            MULRemarks.Text = objEncoder.Decode("")
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnClearParentFrmKeyCtls"
    Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnClearKeyCtls"
    ''' <summary>
    ''' Clears only the key field, so a caller can reset the key independently of the detail fields.
    ''' </summary>
    Function FnClearKeyCtls()
        Try

            CType(TXTSI_No, TextBox).Text = ""

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnFocusToFirstCtl"
    ''' <summary>
    ''' Both branches of IsChildPage do the same thing: focus moves to the receipt-date field only
    ''' when it is enabled.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TTDDate_Of_Receipt.Enabled = True Then
                    ' The "_TEXT" suffix addresses the text element of the date control rather
                    ' than the control itself.
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If
            Else
                If TTDDate_Of_Receipt.Enabled = True Then
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableParentFrmCtls"
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableCtls"
    ''' <summary>
    ''' Enables or disables every editable non-key control with one flag. DTXTProduct_Name is not in
    ''' this list.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try

            TTDDate_Of_Receipt.Enabled = Enabled
            CType(TXTLANo, WebControls.WebControl).Enabled = Enabled
            CType(TXTBranch_Id, WebControls.WebControl).Enabled = Enabled
            CType(TXTProduct_Name, WebControls.WebControl).Enabled = Enabled
            CType(TXTAccNo, WebControls.WebControl).Enabled = Enabled
            CType(TXTName_Of_The_Party, WebControls.WebControl).Enabled = Enabled
            CType(TXTName_Of_Gurantor, WebControls.WebControl).Enabled = Enabled
            CType(TTNLoan_Amount, WebControls.WebControl).Enabled = Enabled
            CType(TTNTotal_Dues, WebControls.WebControl).Enabled = Enabled
            CType(TTNInt_Penalty_Charge, WebControls.WebControl).Enabled = Enabled
            CType(TTNPenalty_Waived, WebControls.WebControl).Enabled = Enabled
            TTDDat_Of_Sanction.Enabled = Enabled
            CType(TTNTot_Amt_Collected, WebControls.WebControl).Enabled = Enabled
            TTDDat_Of_Collection.Enabled = Enabled

            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableParentFrmBtnCtls"
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableBtnCtls"
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableParentFrmKeyCtls"
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableKeyCtls"
    ''' <summary>
    ''' SI_No is the only key control, so FnShowNonKeyFlds toggles it opposite to the fields in
    ''' FnEnableCtls.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try

            CType(TXTSI_No, WebControls.WebControl).Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableParentFrmSubKeyCtls"
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableSubKeyCtls"
    ''' <summary>
    ''' Toggles the lookup button beside SI_No. It sets its disabled state and swaps its CSS class
    ''' between "find" and "finddisabled".
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try

            TTFTXTSI_No.Disabled = Not Enabled
            ' The old class is removed before adding, so exactly one of the two class values
            ' remains after each call.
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
#End Region

#Region " Function: FnEnableParentFrmSubCtls"
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnEnableSubCtls"
    ''' <summary>
    ''' Same treatment as FnEnableSubKeyCtls, applied to the lookup buttons for Branch_Id and
    ''' Product_Name, which follow the non-key fields.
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
#End Region

#Region " Function: FnGetOrSetAddDet"
    ''' <summary>
    ''' When SetXml is True, copies column CtlName of row 0 of TableName into Hdnxml; when False it
    ''' does nothing. It throws if the table has no rows or the column name is wrong.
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
#End Region

#Region " Function: FnClearDataset"
    ''' <summary>
    ''' Resets the same rows that FnAssignToDataset fills. Text columns become "", amount columns
    ''' become 0, and missing rows are created first. Remarks is set to a raw "" rather than an
    ''' encoded value.
    ''' </summary>
    Function FnClearDataset()
        Try

            Dim drCRT_tPenWaiReg As DataRow
            Dim drTBLOMTASK As DataRow
            Dim drTBLCONTROL As DataRow
            Dim drTBLCONTROLDEF As DataRow

            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 Then
                drCRT_tPenWaiReg = dsFlds.Tables("CRT_tPenWaiReg").NewRow
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(drCRT_tPenWaiReg)
            End If

            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                .Item("SI_No") = ""
                .Item("Date_Of_Receipt") = ""
                .Item("LANo") = ""
                .Item("Branch_Id") = ""
                .Item("DProduct_Name") = ""
                .Item("Product_Name") = ""
                .Item("AccNo") = ""
                .Item("Name_Of_The_Party") = ""
                .Item("Name_Of_Gurantor") = ""
                .Item("Loan_Amount") = 0
                .Item("Total_Dues") = 0
                .Item("Int_Penalty_Charge") = 0
                .Item("Penalty_Waived") = 0
                .Item("Dat_Of_Sanction") = ""
                .Item("Tot_Amt_Collected") = 0
                .Item("Dat_Of_Collection") = ""

                .Item("Remarks") = ""

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OprBrID") = ""
            End With


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With


            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnShowNonKeyFlds"
    ''' <summary>
    ''' Puts the form into one of two modes. For example, ShwNonKeyflds=True enables the detail
    ''' fields and their lookups, disables SI_No and its lookup, and focuses the receipt date. False
    ''' reverses all of this and focuses SI_No.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try

            ' On a child page the parent-form controls are disabled whatever the mode; otherwise
            ' they follow the same key/non-key split as this page.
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

            ' Passing IsSetFocus=False lets a caller switch modes without moving the cursor.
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
#End Region

#Region " Function: FnFocusToFirstKCtl"
    ''' <summary>
    ''' Moves focus to SI_No, but only when it is enabled. Both IsChildPage branches behave the
    ''' same.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try

            If IsChildPage Then
                If CType(TXTSI_No, WebControls.WebControl).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            Else
                If CType(TXTSI_No, WebControls.WebControl).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnExecuteValues"
    ''' <summary>
    ''' Saves the record in a fixed order: copy the controls in, timestamp, serialize dsFlds, call
    ''' FnSetToDB, and merge element 1 of the reply back into dsFlds. It returns element 0 and then
    ''' runs any tasks the reply requested.
    ''' </summary>
    Function FnExecuteValues()
        Try
            FnAssignToDataset()
            ' evDateTime is the date formatted with Global_asax.DateFormat, two spaces, then
            ' TimeOfDay text such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrStrTmp As String()
            ' The reply array must hold at least two strings: element 0 is returned to the caller
            ' and element 1 is XML that is read back into dsFlds.
            arrStrTmp = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Merging before FnExecuteTask matters, because FnExecuteTask reads evTaskName from
            ' the reply.
            objXmlMsg.FuncGetXMLString(arrStrTmp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = arrStrTmp(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Function: FnPrintValues"
    ''' <summary>
    ''' Runs the same steps as FnExecuteValues, including the FnSetToDB call, and returns element 0
    ''' of the reply.
    ''' </summary>
    Function FnPrintValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrStrTmp As String()
            arrStrTmp = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrStrTmp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = arrStrTmp(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Function: FnUIEventRtnFuncs"
    ''' <summary>
    ''' Same round trip as FnExecuteValues, but it goes through FnCallFrmUIEvent with the name of
    ''' the control and the event that fired, so the reply can react to one UI event.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrStrTmp As String()
            arrStrTmp = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrStrTmp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = arrStrTmp(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Function: FnPageInitFuncs"
    ''' <summary>
    ''' Unlike the other send methods, it does not call FnAssignToDataset, so it sends dsFlds as it
    ''' already stands, without reading the controls.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrStrTmp As String()
            arrStrTmp = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrStrTmp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = arrStrTmp(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Function: FnSplitTaskGrp"
    ''' <summary>
    ''' Splits a "|"-separated task list. With a function name it builds one client call per item,
    ''' so "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". With an
    ''' empty name it runs each item on the server and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim arrSplit As String()
            Dim i, n As Integer
            arrSplit = Split(Value, "|")
            n = arrSplit.Length - 1
            For i = 0 To n
                If FnName <> "" Then
                    ' The return variable starts as Nothing, which & treats as empty, so the first
                    ' call is appended without a leading separator.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & arrSplit(i) & "');"
                Else
                    FnExeCuteServerTasks(arrSplit(i))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Function: FnExecuteTask"
    ''' <summary>
    ''' Reads the task list from evTaskName and keeps it in ViewState. When the list is non-empty,
    ''' it registers a client script calling FnExecuteTasks for each task, runs the same tasks on
    ''' the server, and then calls AsgnEntColintoStorage.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Against "", a missing ViewState entry (Nothing) compares as empty, so both a missing
            ' and an empty list skip all task handling.
            If ViewState("ScrTaskName") <> "" Then
                Dim StrScript As String
                StrScript = ("<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>")
                ' IsFromPB picks one of two script keys, so a normal task script and one coming
                ' from IsFromPB can both be registered in the same response. A second registration
                ' under the same key is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrScript)
                End If
                ' The server-side pass runs after the client script is registered, and it walks
                ' the same list in the same order.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

#End Region


End Class
