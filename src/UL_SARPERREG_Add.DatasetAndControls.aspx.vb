' Moves values between the page's form controls and row 0 of each table in the dsFlds dataset, and
' sends that dataset to objOMan for saving, printing, UI events and page start-up.
' FnAssignToDataset copies the screen into the dataset, and FnRetriveFromDs copies it back.
' FnClearDataset and FnClearCtls with FnClearKeyCtls reset the dataset and the screen.
' FnShowNonKeyFlds switches the page between editing the key field TXTSI_No and editing the other
' fields, and moves focus to match. The four server-call functions serialise dsFlds, call objOMan,
' and parse the XML reply back into dsFlds. They then call FnExecuteTask, which turns any task
' names in the reply into startup script and server tasks.
Imports System.Web.UI.WebControls
Imports TBSDAL.UTILITIES_BS
Imports TBSManager.UTILITIES_BS
Imports TBSBuilder.BuilderDef
Imports System.Web.UI.HtmlControls
Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page

#Region "Application Specific.."

    ''' <summary>
    ''' Copies every input and hidden field into row 0 of its table, so the dataset matches the
    ''' screen before it is serialised. FnExecuteValues, FnPrintValues and FnUIEventRtnFuncs each
    ''' call it first. The column list here must stay in step with FnRetriveFromDs and
    ''' FnClearDataset.
    ''' </summary>
    Function FnAssignToDataset()
        Try

            Dim rowKLine As DataRow, rowKCtlLine As DataRow, rowCtlLine As DataRow, rowFldsLine As DataRow
            Dim rowCntrl As DataRow, rowCntrlDef As DataRow

            ' Each table gets a blank row if it has none, because the code below always indexes
            ' Rows(0), which would throw on an empty table.
            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(rowFldsLine)
            End If

            rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
            rowFldsLine("SI_No") = CType(TXTSI_No, TextBox).Text.ToString
            rowFldsLine("BDPSanRef") = CType(TXTBDPSanRef, TextBox).Text.ToString
            rowFldsLine("Branch_ID") = CType(TXTBranch_ID, TextBox).Text.ToString
            rowFldsLine("Nam_Of_Product") = CType(TXTNam_Of_Product, TextBox).Text.ToString
            rowFldsLine("AccNo") = CType(TXTAccNo, TextBox).Text.ToString
            rowFldsLine("Nam_Of_Borrower") = CType(TXTNam_Of_Borrower, TextBox).Text.ToString
            ' The two amount columns take the control's NumericValue, not its text; every other
            ' field is stored as the text typed.
            rowFldsLine("Loan_Amt_Sanctioned") = TTNLoan_Amt_Sanctioned.NumericValue
            rowFldsLine("As_On_Date") = TTDAs_On_Date.Text.ToString
            rowFldsLine("Pre_Dues") = CType(TXTPre_Dues, TextBox).Text.ToString
            rowFldsLine("Int_Pen_Total") = TTNInt_Pen_Total.NumericValue
            rowFldsLine("Dat_Of_ForClosure") = TTDDat_Of_ForClosure.Text.ToString
            rowFldsLine("Dat_Of_Ho_Per") = TTDDat_Of_Ho_Per.Text.ToString
            rowFldsLine("Dat_Of_Handle_LAD") = TTDDat_Of_Handle_LAD.Text.ToString
            ' OriginalFile and Remarks are stored through objEncoder.Encode, and FnRetriveFromDs
            ' applies Decode to the same two columns, so the two methods must change together.
            rowFldsLine("OriginalFile") = objEncoder.Encode(MULOriginalFile.Text.ToString)
            rowFldsLine("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
            ' Setting the variable to Nothing only drops the local reference; the row stays in the
            ' table.
            rowFldsLine = Nothing

            ' TBLCONTROL holds hidden-field values, so they travel to the server and back with the
            ' record.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                rowCtlLine = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(rowCtlLine)
            End If

            rowCntrl = dsFlds.Tables("TBLCONTROL").Rows(0)
            rowCntrl("BusnsDate") = HDNBusnsDate.Value.ToString
            rowCntrl("Brdid") = HDNBrdid.Value.ToString
            rowCntrl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowCntrlDef)
            End If

            rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            rowCntrlDef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            rowCntrlDef("URL") = HDN_URL.Value.ToString
            rowCntrlDef("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
            rowCntrlDef("DisableAll") = HDNDisableAll.Value.ToString
            rowCntrlDef = Nothing

            ' TBLOMTASK is only given a row here and is not filled from controls; the whole
            ' dataset is then passed to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                rowKCtlLine = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(rowKCtlLine)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch
            ' Rethrows the same exception unchanged, so callers see the original failure; every
            ' method in this class uses this pattern.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Does the reverse of FnAssignToDataset. It fills the status spans from column values, then
    ''' loads row 0 of each table into the matching controls. It also creates missing rows, so it
    ''' can run against a dataset that came back empty.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' The status values are set through InnerText, so they appear as literal text, not
            ' markup.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim rowKLine As DataRow, rowKCtlLine As DataRow, rowCtlLine As DataRow, rowFldsLine As DataRow
            Dim rowCntrl As DataRow, rowCntrlDef As DataRow

            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(rowFldsLine)
            End If

            rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
            ' A newly added row holds DBNull in every column, which is why each read passes
            ' through FnChkDBNull with a type name instead of going straight to Text.
            CType(TXTSI_No, TextBox).Text = FnChkDBNull((rowFldsLine("SI_No")), "String")
            CType(TXTBDPSanRef, TextBox).Text = FnChkDBNull((rowFldsLine("BDPSanRef")), "String")
            CType(TXTBranch_ID, TextBox).Text = FnChkDBNull((rowFldsLine("Branch_ID")), "String")
            CType(TXTNam_Of_Product, TextBox).Text = FnChkDBNull((rowFldsLine("Nam_Of_Product")), "String")
            CType(TXTAccNo, TextBox).Text = FnChkDBNull((rowFldsLine("AccNo")), "String")
            CType(TXTNam_Of_Borrower, TextBox).Text = FnChkDBNull((rowFldsLine("Nam_Of_Borrower")), "String")
            ' The amount controls are cast to TextBox here and given text formatted under
            ' "Double". They must therefore derive from TextBox, even though FnAssignToDataset
            ' reads their NumericValue.
            CType(TTNLoan_Amt_Sanctioned, TextBox).Text = FnChkDBNull((rowFldsLine("Loan_Amt_Sanctioned")), "Double")
            TTDAs_On_Date.Text = FnChkDBNull((rowFldsLine("As_On_Date")), "String")
            CType(TXTPre_Dues, TextBox).Text = FnChkDBNull((rowFldsLine("Pre_Dues")), "String")
            CType(TTNInt_Pen_Total, TextBox).Text = FnChkDBNull((rowFldsLine("Int_Pen_Total")), "Double")
            TTDDat_Of_ForClosure.Text = FnChkDBNull((rowFldsLine("Dat_Of_ForClosure")), "String")
            TTDDat_Of_Ho_Per.Text = FnChkDBNull((rowFldsLine("Dat_Of_Ho_Per")), "String")
            TTDDat_Of_Handle_LAD.Text = FnChkDBNull((rowFldsLine("Dat_Of_Handle_LAD")), "String")
            ' Decode reverses the Encode applied to these two columns when they were stored.
            MULOriginalFile.Text = objEncoder.Decode(FnChkDBNull((rowFldsLine("OriginalFile")), "String"))
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull((rowFldsLine("Remarks")), "String"))
            rowFldsLine = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                rowCtlLine = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(rowCtlLine)
            End If

            rowCntrl = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNBusnsDate.Value = FnChkDBNull(rowCntrl("BusnsDate"), "String")
            HDNBrdid.Value = FnChkDBNull(rowCntrl("Brdid"), "String")
            rowCntrl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowCntrlDef)
            End If

            rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(rowCntrlDef("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(rowCntrlDef("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(rowCntrlDef("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(rowCntrlDef("DisableAll"), "String")
            rowCntrlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                rowKCtlLine = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(rowKCtlLine)
            End If

            ' TBLOMTASK is given a row first, so FnGetOMTaskGroup always receives a table with at
            ' least one row.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Apart from rethrowing it has no body, so calling it changes nothing on this page.
    ''' </summary>
    Function FnClearParentFrmCtls()

        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Blanks every non-key input and hidden field but leaves TXTSI_No alone; FnClearKeyCtls clears
    ''' that field, so the key and the rest can be reset on their own.
    ''' </summary>
    Function FnClearCtls()
        Try
            CType(TXTBDPSanRef, TextBox).Text = ""
            CType(TXTBranch_ID, TextBox).Text = ""
            CType(TXTNam_Of_Product, TextBox).Text = ""
            CType(TXTAccNo, TextBox).Text = ""
            CType(TXTNam_Of_Borrower, TextBox).Text = ""
            CType(TTNLoan_Amt_Sanctioned, TextBox).Text = ""
            TTDAs_On_Date.Text = ""
            CType(TXTPre_Dues, TextBox).Text = ""
            CType(TTNInt_Pen_Total, TextBox).Text = ""
            TTDDat_Of_ForClosure.Text = ""
            TTDDat_Of_Ho_Per.Text = ""
            TTDDat_Of_Handle_LAD.Text = ""
            MULOriginalFile.Text = objEncoder.Decode("")
            MULRemarks.Text = objEncoder.Decode("")
            HDNBusnsDate.Value = ""
            HDNBrdid.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Apart from rethrowing it has no body; calling it has no effect here.
    ''' </summary>
    Function FnClearParentFrmKeyCtls()

        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Clears only the key field TXTSI_No.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            CType(TXTSI_No, TextBox).Text = ""
        Catch
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Whether or not IsChildPage is set, focus goes to TXTBDPSanRef, the first non-key field, and
    ''' only while it is enabled.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If CType(TXTBDPSanRef, WebControls.WebControl).Enabled() = True Then SetFocus("TXTBDPSanRef")
            Else
                If CType(TXTBDPSanRef, WebControls.WebControl).Enabled() = True Then SetFocus("TXTBDPSanRef")
            End If

        Catch
            Throw
        End Try

    End Function
#End Region

#Region " Code Generated "

    ''' <summary>
    ''' These parent-frame enable functions have empty bodies, but FnShowNonKeyFlds still calls
    ''' them, so their signatures must stay.
    ''' </summary>
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sets the Enabled state of every non-key input to the argument. TTD and MUL controls are set
    ''' directly; the others go through a WebControl cast.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTBDPSanRef, WebControls.WebControl).Enabled() = Enabled
            CType(TXTBranch_ID, WebControls.WebControl).Enabled() = Enabled
            CType(TXTNam_Of_Product, WebControls.WebControl).Enabled() = Enabled
            CType(TXTAccNo, WebControls.WebControl).Enabled() = Enabled
            CType(TXTNam_Of_Borrower, WebControls.WebControl).Enabled() = Enabled
            CType(TTNLoan_Amt_Sanctioned, WebControls.WebControl).Enabled() = Enabled
            TTDAs_On_Date.Enabled = Enabled
            CType(TXTPre_Dues, WebControls.WebControl).Enabled() = Enabled
            CType(TTNInt_Pen_Total, WebControls.WebControl).Enabled() = Enabled
            TTDDat_Of_ForClosure.Enabled = Enabled
            TTDDat_Of_Ho_Per.Enabled = Enabled
            TTDDat_Of_Handle_LAD.Enabled = Enabled
            MULOriginalFile.Enabled = Enabled
            MULRemarks.Enabled = Enabled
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
    ''' The key group is the single field TXTSI_No.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTSI_No, WebControls.WebControl).Enabled() = Enabled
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
    ''' TTFTXTSI_No is an HTML control, so it is switched through Disabled, the opposite of Enabled.
    ''' Its Class attribute is removed before one is added, so afterwards it holds exactly "find" or
    ''' "finddisabled" to match the state.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSI_No.Disabled = Not Enabled
            TTFTXTSI_No.Attributes.Remove("Class")
            If Enabled = True Then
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
    ''' Does the same Disabled and Class swap as FnEnableSubKeyCtls, for the Branch_ID and
    ''' Nam_Of_Product lookups.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBranch_ID.Disabled = Not Enabled
            TTFTXTNam_Of_Product.Disabled = Not Enabled
            TTFTXTBranch_ID.Attributes.Remove("Class")
            TTFTXTNam_Of_Product.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBranch_ID.Attributes.Add("Class", "find")
                TTFTXTNam_Of_Product.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTNam_Of_Product.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Only when SetXml is True does it copy row 0's CtlName column of TableName into Hdnxml; with
    ''' False it does nothing. The table and row must already exist. For example, ("Remarks",
    ''' "CRT_tSARFPERREG", True) puts the still-encoded Remarks value into Hdnxml.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Resets row 0 of each table to empty values, creating rows where needed, without touching the
    ''' controls; pair it with FnClearCtls to clear both sides.
    ''' </summary>
    Function FnClearDataset()
        Try
            Dim rowKLine As DataRow, rowKCtlLine As DataRow, rowCtlLine As DataRow, rowFldsLine As DataRow
            Dim rowCntrl As DataRow, rowCntrlDef As DataRow

            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(rowFldsLine)
            End If

            rowFldsLine = dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
            rowFldsLine("SI_No") = ""
            rowFldsLine("BDPSanRef") = ""
            rowFldsLine("Branch_ID") = ""
            rowFldsLine("Nam_Of_Product") = ""
            rowFldsLine("AccNo") = ""
            rowFldsLine("Nam_Of_Borrower") = ""
            ' The two amount columns get 0 rather than an empty string, matching the numeric
            ' values FnAssignToDataset writes there.
            rowFldsLine("Loan_Amt_Sanctioned") = 0
            rowFldsLine("As_On_Date") = ""
            rowFldsLine("Pre_Dues") = ""
            rowFldsLine("Int_Pen_Total") = 0
            rowFldsLine("Dat_Of_ForClosure") = ""
            rowFldsLine("Dat_Of_Ho_Per") = ""
            rowFldsLine("Dat_Of_Handle_LAD") = ""
            rowFldsLine("OriginalFile") = ""
            rowFldsLine("Remarks") = ""
            rowFldsLine = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                rowCtlLine = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(rowCtlLine)
            End If

            rowCntrl = dsFlds.Tables("TBLCONTROL").Rows(0)
            rowCntrl("BusnsDate") = ""
            rowCntrl("Brdid") = ""
            rowCntrl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowCntrlDef)
            End If

            rowCntrlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            rowCntrlDef("HDU_PK_ID") = ""
            rowCntrlDef("URL") = ""
            rowCntrlDef("DynTlBrChange") = ""
            rowCntrlDef("DisableAll") = ""
            rowCntrlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                rowKCtlLine = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(rowKCtlLine)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With True it enables the non-key fields and their lookups, disables the key field and its
    ''' lookup, and focuses TXTBDPSanRef; with False it does the reverse and focuses TXTSI_No. On a
    ''' child page the parent-frame groups are disabled whatever the argument. Passing IsSetFocus as
    ''' False leaves focus where it is.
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
                If ShwNonKeyflds = True Then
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
    ''' Like FnFocusToFirstCtl, but for the key field TXTSI_No, and only while it is enabled.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If CType(TXTSI_No, WebControls.WebControl).Enabled() = True Then SetFocus("TXTSI_No")
            Else
                If CType(TXTSI_No, WebControls.WebControl).Enabled() = True Then SetFocus("TXTSI_No")
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The order of steps matters. The screen is copied in first so the XML is current, evDateTime
    ''' is stamped, and the dataset goes to FnSetToDB. Element 1 of the reply is XML that is parsed
    ''' back into dsFlds, and element 0 is returned. FnExecuteTask runs last so it reads evTaskName
    ''' from the refreshed data.
    ''' </summary>
    Function FnExecuteValues()
        Try
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then TimeSpan text for
            ' the time of day in hh:mm:ss form, with seven fraction digits when they are not zero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim MyReturnArray As String()
            MyReturnArray = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(MyReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = MyReturnArray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows exactly the same steps as FnExecuteValues, including the FnSetToDB call; only the
    ''' function name differs.
    ''' </summary>
    Function FnPrintValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim MyReturnArray As String()
            MyReturnArray = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(MyReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = MyReturnArray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same round trip, but passes the control and event names to FnCallFrmUIEvent, and
    ''' returns element 0 of that call's reply.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim MyReturnArray() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(MyReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = MyReturnArray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Does not call FnAssignToDataset, so dsFlds is sent to FnInitPage as it already stands, with
    ''' only evDateTime refreshed.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim MyReturnArray() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(MyReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = MyReturnArray(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits Value on "|". With a function name it returns one script call per part; "A|B" with
    ''' "FnExecuteTasks" gives FnExecuteTasks('A');FnExecuteTasks('B');. With an empty FnName it
    ''' runs FnExeCuteServerTasks on each part and builds no text, so its result is Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String

        Try


            Dim TaskScrArray() As String
            TaskScrArray = Split(Value, "|")
            Dim count1, Count11 As Integer
            Count11 = TaskScrArray.Length - 1
            For count1 = 0 To Count11
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & TaskScrArray(count1) & "');"
                Else
                    FnExeCuteServerTasks(TaskScrArray(count1))
                End If
            Next
        Catch
            Throw
        End Try

    End Function 'SB_SPLITTASKGRP 

    ''' <summary>
    ''' Stores evTaskName in ViewState so it lasts across postbacks. When the value is not empty, it
    ''' registers one script calling FnExecuteTasks for each task, under "ExecuteTask" or, when
    ''' IsFromPB is set, "DefaultExecuteTask". It then runs the same tasks on the server and calls
    ''' AsgnEntColintoStorage.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim MyExeCuteTask As String

            ' In Visual Basic a Nothing from ViewState compares equal to an empty string, so a
            ' missing task name registers nothing and runs no tasks.
            If ViewState("ScrTaskName") <> "" Then
                MyExeCuteTask = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", MyExeCuteTask)
                Else
                    RegisterStartupScript("DefaultExecuteTask", MyExeCuteTask)
                End If
                ' The client script is built before the server tasks run, so what the browser is
                ' told to run comes from the task list as it stood on entry.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
