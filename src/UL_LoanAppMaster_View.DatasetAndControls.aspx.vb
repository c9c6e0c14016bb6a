' Moves a loan application record between the page's text boxes and hidden fields and row 0 of
' three tables in the page-level dataset dsFlds. FnAssignToDataset copies controls into
' CRT_tLoanAPPMaster and TBLCONTROLDEF, FnRetriveFromDs copies them back out, and FnClearCtls and
' FnClearDataset blank each side separately. Each routine that touches a table first adds a blank
' row when the table is empty, so Rows(0) always exists afterwards. FnExecuteValues chains the
' save path: it copies the controls into the dataset, stamps the time, serializes dsFlds to XML
' for objOMan.FnSetToDB, and parses the reply back into the same dataset.
#Region "Imports"

Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports TTDateWeb
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports TTControls
Imports System.Web.HttpResponse
#End Region
Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

#Region "FillXml"

    ''' <summary>
    ''' Copies every text box into the column of the same name in row 0 of CRT_tLoanAPPMaster,
    ''' including dates and amounts, as the raw typed text. If a column is not a string type, the
    ''' value is converted on assignment, and text that cannot convert raises an exception that the
    ''' Catch rethrows to the caller. The function declares no return type and assigns no result, so
    ''' callers get Nothing.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try


            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drUserTbl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow

            ' The table must already exist in dsFlds, because Tables(name) for a missing table
            ' yields Nothing and the Rows access then fails. An empty table gets one new row so
            ' the Rows(0) lookup below cannot go out of range.
            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                dr = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow()
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dr)
            End If


            drTbl = dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)


            ' Only row 0 is written; any further rows in the table are left as they are.
            drTbl("SI_No") = CType(TXTSI_No, TextBox).Text.ToString()
            drTbl("Date_Of_Receipt") = CType(TXTDate_Of_Receipt, TextBox).Text.ToString()
            drTbl("Branch_ID") = CType(TXTBranch_ID, TextBox).Text.ToString()
            drTbl("Product_ID") = CType(TXTProduct_ID, TextBox).Text.ToString()
            drTbl("Customer_ID") = CType(TXTCustomer_ID, TextBox).Text.ToString()
            drTbl("Member_No") = CType(TXTMember_No, TextBox).Text.ToString()
            drTbl("Address") = CType(TXTAddress, TextBox).Text.ToString()
            drTbl("Sector_Code_No") = CType(TXTSector_Code_No, TextBox).Text.ToString()
            drTbl("AMOUNT_Applied") = CType(TXTAMOUNT_Applied, TextBox).Text.ToString()
            drTbl("AMOUNT_Recommended") = CType(TXTAMOUNT_Recommended, TextBox).Text.ToString()
            drTbl("Query_Raised") = CType(TXTQuery_Raised, TextBox).Text.ToString()
            drTbl("Dat_Of_Query_Raised") = CType(TXTDat_Of_Query_Raised, TextBox).Text.ToString()
            drTbl("Reply_Received") = CType(TXTReply_Received, TextBox).Text.ToString()
            drTbl("Dat_Of_Reply_Received") = CType(TXTDat_Of_Reply_Received, TextBox).Text.ToString()
            drTbl("Amount_Sanctioned") = CType(TXTAmount_Sanctioned, TextBox).Text.ToString()
            drTbl("Dat_Of_Sanction") = CType(TXTDat_Of_Sanction, TextBox).Text.ToString()
            drTbl("Sanction_Authority") = CType(TXTSanction_Authority, TextBox).Text.ToString()
            drTbl("EMP_No") = CType(TXTEMP_No, TextBox).Text.ToString()
            drTbl("EMP_Name") = CType(TXTEMP_Name, TextBox).Text.ToString()
            drTbl("Pupose_Of_Loan") = CType(TXTPupose_Of_Loan, TextBox).Text.ToString()
            drTbl("Dat_Of_Despatch") = CType(TXTDat_Of_Despatch, TextBox).Text.ToString()
            drTbl("LoanAccNo") = CType(TXTLoanAccNo, TextBox).Text.ToString()
            drTbl("BCSReceivedOn") = CType(TXTBCSReceivedOn, TextBox).Text.ToString()
            drTbl("EUCReceivedOn") = CType(TXTEUCReceivedOn, TextBox).Text.ToString()
            drTbl("Dat_Of_RemainderBCS") = CType(TXTDat_Of_RemainderBCS, TextBox).Text.ToString()
            drTbl("Dat_Of_RemainderEUC") = CType(TXTDat_Of_RemainderEUC, TextBox).Text.ToString()
            drTbl("Remarks") = CType(TXTRemarks, TextBox).Text.ToString()

            drTbl = Nothing



            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If

            ' Row 0 of TBLCONTROLDEF carries the page-state hidden fields through the dataset, and
            ' FnRetriveFromDs writes the same four columns back into the same hidden fields.
            drUserTbl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drUserTbl("HDU_PK_ID") = Me.HDN_HDU_PK_ID.Value.ToString()
            drUserTbl("URL") = Me.HDN_URL.Value.ToString()
            drUserTbl("DynTlBrChange") = Me.HdnDynTlBrChange.Value.ToString
            drUserTbl("DisableAll") = Me.HDNDisableAll.Value.ToString

            drUserTbl = Nothing

            ' The empty-table guard is applied to TBLOMTASK before ProcClearOMTaskDS is handed the
            ' whole dataset, so that table holds at least one row at the time of the call.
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
    ''' Mirror of FnAssignToDataset: it fills the status labels, then the text boxes and hidden
    ''' fields, from row 0 of each table. It is normally used after dsFlds has been loaded, for
    ''' example by the reply parsing in FnExecuteValues.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try

            ' The status labels are read through FnRtnColValue by their ev keys before any table
            ' row is touched, so they are filled even when the loan table turns out to be empty.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drUserTbl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow

            ' When the table is empty, a blank row is added. Its columns hold DBNull unless they
            ' have defaults, which is why every read below goes through FnChkDBNull instead of
            ' assigning the column directly.
            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                dr = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow()
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dr)
            End If


            drTbl = dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)


            ' Each column passes through FnChkDBNull with the "String" kind so that its value is
            ' turned into text for the Text property, in the same column-to-control pairing used
            ' by FnAssignToDataset.
            CType(TXTSI_No, TextBox).Text = FnChkDBNull(drTbl("SI_No"), "String")
            CType(TXTDate_Of_Receipt, TextBox).Text = FnChkDBNull(drTbl("Date_Of_Receipt"), "String")
            CType(TXTBranch_ID, TextBox).Text = FnChkDBNull(drTbl("Branch_ID"), "String")
            CType(TXTProduct_ID, TextBox).Text = FnChkDBNull(drTbl("Product_ID"), "String")
            CType(TXTCustomer_ID, TextBox).Text = FnChkDBNull(drTbl("Customer_ID"), "String")
            CType(TXTMember_No, TextBox).Text = FnChkDBNull(drTbl("Member_No"), "String")
            CType(TXTAddress, TextBox).Text = FnChkDBNull(drTbl("Address"), "String")
            CType(TXTSector_Code_No, TextBox).Text = FnChkDBNull(drTbl("Sector_Code_No"), "String")
            CType(TXTAMOUNT_Applied, TextBox).Text = FnChkDBNull(drTbl("AMOUNT_Applied"), "String")
            CType(TXTAMOUNT_Recommended, TextBox).Text = FnChkDBNull(drTbl("AMOUNT_Recommended"), "String")
            CType(TXTQuery_Raised, TextBox).Text = FnChkDBNull(drTbl("Query_Raised"), "String")
            CType(TXTDat_Of_Query_Raised, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_Query_Raised"), "String")
            CType(TXTReply_Received, TextBox).Text = FnChkDBNull(drTbl("Reply_Received"), "String")
            CType(TXTDat_Of_Reply_Received, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_Reply_Received"), "String")
            CType(TXTAmount_Sanctioned, TextBox).Text = FnChkDBNull(drTbl("Amount_Sanctioned"), "String")
            CType(TXTDat_Of_Sanction, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_Sanction"), "String")
            CType(TXTSanction_Authority, TextBox).Text = FnChkDBNull(drTbl("Sanction_Authority"), "String")
            CType(TXTEMP_No, TextBox).Text = FnChkDBNull(drTbl("EMP_No"), "String")
            CType(TXTEMP_Name, TextBox).Text = FnChkDBNull(drTbl("EMP_Name"), "String")
            CType(TXTPupose_Of_Loan, TextBox).Text = FnChkDBNull(drTbl("Pupose_Of_Loan"), "String")
            CType(TXTDat_Of_Despatch, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_Despatch"), "String")
            CType(TXTLoanAccNo, TextBox).Text = FnChkDBNull(drTbl("LoanAccNo"), "String")
            CType(TXTBCSReceivedOn, TextBox).Text = FnChkDBNull(drTbl("BCSReceivedOn"), "String")
            CType(TXTEUCReceivedOn, TextBox).Text = FnChkDBNull(drTbl("EUCReceivedOn"), "String")
            CType(TXTDat_Of_RemainderBCS, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_RemainderBCS"), "String")
            CType(TXTDat_Of_RemainderEUC, TextBox).Text = FnChkDBNull(drTbl("Dat_Of_RemainderEUC"), "String")
            ' Remarks is the only field passed through Encoder.Decode before it is shown; every
            ' other column is displayed as FnChkDBNull returns it.
            CType(TXTRemarks, TextBox).Text = New WELNONOFRW.FRW.TTDeveloper.Encoder().Decode(FnChkDBNull(drTbl("Remarks"), "String"))

            drTbl = Nothing



            ' The same empty-table guard as above, so reading the four page-state columns from
            ' Rows(0) cannot go out of range.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If

            drUserTbl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            Me.HDN_HDU_PK_ID.Value = FnChkDBNull(drUserTbl("HDU_PK_ID"), "String")
            Me.HDN_URL.Value = FnChkDBNull(drUserTbl("URL"), "String")
            Me.HdnDynTlBrChange.Value = FnChkDBNull(drUserTbl("DynTlBrChange"), "String")
            Me.HDNDisableAll.Value = FnChkDBNull(drUserTbl("DisableAll"), "String")

            drUserTbl = Nothing


            ' TBLOMTASK gets a row before FnGetOMTaskGroup receives the dataset, matching the
            ' order used in FnAssignToDataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If

            FnGetOMTaskGroup(dsFlds)


        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "ClearXML"
    Public Function FnClearParentFrmCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks only the on-page controls: the 27 text boxes and the four page-state hidden fields.
    ''' The dataset keeps its values until FnClearDataset runs, so resetting both the screen and the
    ''' data takes both calls.
    ''' </summary>
    Public Function FnClearCtls()
        Try

            CType(TXTSI_No, TextBox).Text = ""
            CType(TXTDate_Of_Receipt, TextBox).Text = ""
            CType(TXTBranch_ID, TextBox).Text = ""
            CType(TXTProduct_ID, TextBox).Text = ""
            CType(TXTCustomer_ID, TextBox).Text = ""
            CType(TXTMember_No, TextBox).Text = ""
            CType(TXTAddress, TextBox).Text = ""
            CType(TXTSector_Code_No, TextBox).Text = ""
            CType(TXTAMOUNT_Applied, TextBox).Text = ""
            CType(TXTAMOUNT_Recommended, TextBox).Text = ""
            CType(TXTQuery_Raised, TextBox).Text = ""
            CType(TXTDat_Of_Query_Raised, TextBox).Text = ""
            CType(TXTReply_Received, TextBox).Text = ""
            CType(TXTDat_Of_Reply_Received, TextBox).Text = ""
            CType(TXTAmount_Sanctioned, TextBox).Text = ""
            CType(TXTDat_Of_Sanction, TextBox).Text = ""
            CType(TXTSanction_Authority, TextBox).Text = ""
            CType(TXTEMP_No, TextBox).Text = ""
            CType(TXTEMP_Name, TextBox).Text = ""
            CType(TXTPupose_Of_Loan, TextBox).Text = ""
            CType(TXTDat_Of_Despatch, TextBox).Text = ""
            CType(TXTLoanAccNo, TextBox).Text = ""
            CType(TXTBCSReceivedOn, TextBox).Text = ""
            CType(TXTEUCReceivedOn, TextBox).Text = ""
            CType(TXTDat_Of_RemainderBCS, TextBox).Text = ""
            CType(TXTDat_Of_RemainderEUC, TextBox).Text = ""
            CType(TXTRemarks, TextBox).Text = ""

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

    Public Function FnClearKeyCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "EnableDisable"

    ''' <summary>
    ''' Whether or not the page is a child page, focus moves to TXTSI_No only when that box is
    ''' enabled. When it is disabled, for example after FnEnableCtls(False), focus is left where it
    ''' was.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If CType(TXTSI_No, TextBox).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            Else
                If CType(TXTSI_No, TextBox).Enabled = True Then
                    SetFocus("TXTSI_No")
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
    ''' Sets Enabled on all 27 data text boxes to the same flag. The hidden fields are not touched,
    ''' so the page-state values still post back and round-trip even when every box is disabled.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try


            CType(TXTSI_No, TextBox).Enabled = Enabled
            CType(TXTDate_Of_Receipt, TextBox).Enabled = Enabled
            CType(TXTBranch_ID, TextBox).Enabled = Enabled
            CType(TXTProduct_ID, TextBox).Enabled = Enabled
            CType(TXTCustomer_ID, TextBox).Enabled = Enabled
            CType(TXTMember_No, TextBox).Enabled = Enabled
            CType(TXTAddress, TextBox).Enabled = Enabled
            CType(TXTSector_Code_No, TextBox).Enabled = Enabled
            CType(TXTAMOUNT_Applied, TextBox).Enabled = Enabled
            CType(TXTAMOUNT_Recommended, TextBox).Enabled = Enabled
            CType(TXTQuery_Raised, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Query_Raised, TextBox).Enabled = Enabled
            CType(TXTReply_Received, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Reply_Received, TextBox).Enabled = Enabled
            CType(TXTAmount_Sanctioned, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Sanction, TextBox).Enabled = Enabled
            CType(TXTSanction_Authority, TextBox).Enabled = Enabled
            CType(TXTEMP_No, TextBox).Enabled = Enabled
            CType(TXTEMP_Name, TextBox).Enabled = Enabled
            CType(TXTPupose_Of_Loan, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Despatch, TextBox).Enabled = Enabled
            CType(TXTLoanAccNo, TextBox).Enabled = Enabled
            CType(TXTBCSReceivedOn, TextBox).Enabled = Enabled
            CType(TXTEUCReceivedOn, TextBox).Enabled = Enabled
            CType(TXTDat_Of_RemainderBCS, TextBox).Enabled = Enabled
            CType(TXTDat_Of_RemainderEUC, TextBox).Enabled = Enabled
            CType(TXTRemarks, TextBox).Enabled = Enabled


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

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try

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

    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try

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
#End Region


    ''' <summary>
    ''' When SetXml is True, copies one column of row 0 of the named table into Hdnxml; when it is
    ''' False, nothing happens. Unlike the other routines, this one adds no row first, so the table
    ''' must already hold a row or the Rows(0) lookup throws.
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
    ''' Resets row 0 of each table in dsFlds without touching the controls. Columns are set to empty
    ''' strings rather than DBNull, so a later FnRetriveFromDs shows blank boxes. On any non-string
    ''' column, the empty string goes through the same conversion on assignment as typed text does.
    ''' </summary>
    Public Function FnClearDataset()
        Try

            Dim dr As DataRow
            Dim drTbl As DataRow
            Dim drUserTbl As DataRow
            Dim drCntlDef As DataRow
            Dim drOMTask As DataRow

            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                dr = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow()
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dr)
            End If


            ' As in the other routines, only row 0 is cleared; additional rows keep their values.
            drTbl = dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)


            drTbl("SI_No") = ""
            drTbl("Date_Of_Receipt") = ""
            drTbl("Branch_ID") = ""
            drTbl("Product_ID") = ""
            drTbl("Customer_ID") = ""
            drTbl("Member_No") = ""
            drTbl("Address") = ""
            drTbl("Sector_Code_No") = ""
            drTbl("AMOUNT_Applied") = ""
            drTbl("AMOUNT_Recommended") = ""
            drTbl("Query_Raised") = ""
            drTbl("Dat_Of_Query_Raised") = ""
            drTbl("Reply_Received") = ""
            drTbl("Dat_Of_Reply_Received") = ""
            drTbl("Amount_Sanctioned") = ""
            drTbl("Dat_Of_Sanction") = ""
            drTbl("Sanction_Authority") = ""
            drTbl("EMP_No") = ""
            drTbl("EMP_Name") = ""
            drTbl("Pupose_Of_Loan") = ""
            drTbl("Dat_Of_Despatch") = ""
            drTbl("LoanAccNo") = ""
            drTbl("BCSReceivedOn") = ""
            drTbl("EUCReceivedOn") = ""
            drTbl("Dat_Of_RemainderBCS") = ""
            drTbl("Dat_Of_RemainderEUC") = ""
            drTbl("Remarks") = ""

            drTbl = Nothing



            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drCntlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drCntlDef)
            End If

            ' The page-state columns are blanked as well, so after a clear and a FnRetriveFromDs
            ' the four hidden fields are empty too.
            drUserTbl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drUserTbl("HDU_PK_ID") = ""
            drUserTbl("URL") = ""
            drUserTbl("DynTlBrChange") = ""
            drUserTbl("DisableAll") = ""

            drUserTbl = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If

            ' The TBLOMTASK row is guaranteed here as well before ProcClearOMTaskDS receives the
            ' dataset, matching the sequence in FnAssignToDataset.
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function


#Region "Show Non Key Fields"
    ''' <summary>
    ''' On a child page, the parent-form routines always receive False, whatever the flag is;
    ''' otherwise they follow ShwNonKeyflds. The routines for parent, parent sub and sub controls
    ''' contain no statements in this class, so the visible effect comes from FnEnableCtls and the
    ''' focus call. For example, ShwNonKeyflds = True on a child page enables the 27 boxes and
    ''' focuses TXTSI_No. IsSetFocus does not affect the result.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)

            'Sub Controls
            FnEnableSubCtls(ShwNonKeyflds)

            ' Focus is set only when the fields are being shown. When hiding them, focus is left
            ' alone, because FnFocusToFirstCtl would skip the then-disabled box anyway.
            If ShwNonKeyflds = True Then
                FnFocusToFirstCtl()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then

            Else

            End If

        Catch ex As Exception
            Throw
        End Try
    End Function


#Region "Execute Opern"
    ''' <summary>
    ''' Saves the current record and returns element 0 of the result array from objOMan.FnSetToDB.
    ''' The order matters: controls are copied into dsFlds first so that the XML sent out carries
    ''' what the user typed, and the reply is parsed back into dsFlds before FnExecuteTask runs.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            FnAssignToDataset()
            ' Stamps evDateTime with the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay in its default hh:mm:ss.fffffff form. For example, the time part is
            ' 14:05:09.1234567 for a save at that moment.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)


            Dim Str() As String
            ' FuncSetXMLString builds the request XML from ColnEntVar and dsFlds, reporting
            ' problems through StrErrMsg, and blnAllowOverride is passed through to FnSetToDB. The
            ' returned array must have at least two elements, because both Str(0) and Str(1) are
            ' read below.
            Str = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 is the reply XML. It is loaded back into dsFlds through ColnEntVar, so the
            ' dataset now reflects what came back rather than what was sent, with errors in
            ' StrRtnErrMsg and the detail schema in StrDetXmlSchema.
            objXmlMsg.FuncGetXMLString(Str(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            ' Element 0 becomes the function's return value. It is assigned before FnExecuteTask
            ' runs, but an exception thrown there still propagates to the caller through the
            ' rethrow.
            FnExecuteValues = Str(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region


End Class
