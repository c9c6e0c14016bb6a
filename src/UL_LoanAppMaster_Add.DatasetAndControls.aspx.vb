' Moves the loan application form's values between the page's web controls and an in-memory
' DataSet held in dsFlds, and clears, enables or focuses those controls. FnInitDataset builds the
' DataSet as four tables of one row each: the form fields, two tables of hidden-field values, and
' a per-control task table. FnAssignToDataset copies control values into row 0 of each table, and
' FnRetriveFromDs copies them back the other way. Both transfer methods require the tables to
' exist already, which FnInitDataset ensures, and all three must use the same column names. The
' clear and enable methods split the controls into data, key and lookup groups so that each group
' can be reset or locked separately.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Math
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Web
Imports System.Web.Mail
Imports System.Configuration.ConfigurationManager
Imports TTDataAccess.Functions
Imports TTDataAccess.Procedures
Imports DataAccessLayer
Imports ObjectMaintenance
Imports BaseClass
Imports BusinessSource
#End Region


Partial Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page


#Region "Function to Handle DataSet"


#Region "Function to Initialize DataSet"

    ''' <summary>
    ''' Replaces whatever dsFlds held with a new DataSet named DETAIL, so any earlier form values
    ''' are lost. It returns no value explicitly, so callers get Nothing.
    ''' </summary>
    Public Function FnInitDataset() As Object

        Try

            dsFlds = New DataSet

            dsFlds.DataSetName = "DETAIL"

            Dim dttbl As DataTable
            Dim dtrow As DataRow
            Dim dtCol As DataColumnCollection
            Dim strTableName As String


            '-- Datatable for HTML Form Fields

            strTableName = "CRT_tLoanAPPMaster"

            ' Each table gets its empty row before its columns are defined. DataTable allows this,
            ' and the existing row takes DBNull for every column added later, which is why the
            ' retrieve code passes values through FnChkDBNull.
            dsFlds.Tables.Add(strTableName)

            dtrow = dsFlds.Tables(strTableName).NewRow

            dsFlds.Tables(strTableName).Rows.Add(dtrow)

            dtCol = dsFlds.Tables(strTableName).Columns


            With dtCol

                ' Only the three amount columns are Double. Every date column is held as a string,
                ' so no date parsing or validation happens at this level.
                .Add("SI_No", Type.GetType("System.String"))

                .Add("Date_Of_Receipt", Type.GetType("System.String"))

                .Add("Branch_ID", Type.GetType("System.String"))

                .Add("Product_ID", Type.GetType("System.String"))

                .Add("Customer_ID", Type.GetType("System.String"))

                .Add("Member_No", Type.GetType("System.String"))

                .Add("Address", Type.GetType("System.String"))

                ' These column names, spelled exactly as written here, are the keys used by
                ' FnAssignToDataset and FnRetriveFromDs. Renaming a column in only one place makes
                ' the row lookup fail at run time with an ArgumentException.
                .Add("Pupose_Of_Loan", Type.GetType("System.String"))

                .Add("Sector_Code_No", Type.GetType("System.String"))

                ' The Double columns are filled from the controls' NumericValue and shown again
                ' through FnChkDBNull with the "Double" type name.
                .Add("AMOUNT_Applied", Type.GetType("System.Double"))

                .Add("AMOUNT_Recommended", Type.GetType("System.Double"))

                .Add("Query_Raised", Type.GetType("System.String"))

                .Add("Dat_Of_Query_Raised", Type.GetType("System.String"))

                .Add("Reply_Received", Type.GetType("System.String"))

                .Add("Dat_Of_Reply_Received", Type.GetType("System.String"))

                .Add("Amount_Sanctioned", Type.GetType("System.Double"))

                .Add("Dat_Of_Sanction", Type.GetType("System.String"))

                .Add("Sanction_Authority", Type.GetType("System.String"))

                .Add("EMP_No", Type.GetType("System.String"))

                .Add("EMP_Name", Type.GetType("System.String"))

                .Add("Dat_Of_Despatch", Type.GetType("System.String"))

                .Add("LoanAccNo", Type.GetType("System.String"))

                .Add("BCSReceivedOn", Type.GetType("System.String"))

                .Add("EUCReceivedOn", Type.GetType("System.String"))

                .Add("Dat_Of_RemainderBCS", Type.GetType("System.String"))

                .Add("Dat_Of_RemainderEUC", Type.GetType("System.String"))
                .Add("Remarks", Type.GetType("System.String"))


            End With

            '-- Finish HTML Form Fields


            ''-- Starting TBLCONTROL

            strTableName = "TBLCONTROL"

            ' TBLCONTROL holds the two hidden-field values HDNHDNOpBrId and HDNHddnBusdt, each in
            ' a column of its own.
            dsFlds.Tables.Add(strTableName)

            dtrow = dsFlds.Tables(strTableName).NewRow

            dsFlds.Tables(strTableName).Rows.Add(dtrow)

            dtCol = dsFlds.Tables(strTableName).Columns


            With dtCol

                .Add("HDNOpBrId", Type.GetType("System.String"))

                .Add("HddnBusdt", Type.GetType("System.String"))

            End With

            ''-- End of TBLCONTROL

            '========TBLCONTROLDEF=================

            strTableName = "TBLCONTROLDEF"

            ' TBLCONTROLDEF holds four hidden-field values that travel with the record but are not
            ' user-editable fields.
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
            '==========End of TBLCONTROLDEF===================
            '======TBLOMTASK======================================================
            strTableName = "TBLOMTASK"
            ' TBLOMTASK describes per-control state such as enable, visible, read-only and focus.
            ' Its row is handled by ProcClearOMTaskDS and FnGetOMTaskGroup rather than by direct
            ' control assignments in this file.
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
            '========END TBLOMTASK=================================================

        Catch

            ' A bare Throw rethrows the original exception with its stack trace, so the Try block
            ' adds no handling of its own.
            Throw

        End Try

    End Function

#End Region

#Region "Function to Assign Data From Web Form to DataSet"

    ''' <summary>
    ''' Overwrites every column of row 0 in each table with the current control values. Row 0 is the
    ''' only row that is ever read or written.
    ''' </summary>
    Public Function FnAssignToDataset() As Object

        Try


            Dim dtrow As DataRow
            Dim dtrowControlTable As DataRow
            Dim dtrowControlTableDef As DataRow
            Dim dtRowOMTask As DataRow

            ' Recreates row 0 if the table was emptied, so the With block below cannot fail on
            ' Rows(0). If the table itself is missing, Tables(name) returns Nothing and the call
            ' raises a NullReferenceException, which is rethrown.
            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dtrow)
            End If

            '-- Start of HTML Form Fields

            With dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)


                .Item("SI_No") = TXTSI_No.Text.ToString()

                .Item("Date_Of_Receipt") = TTDDate_Of_Receipt.Text.ToString()

                .Item("Branch_ID") = TXTBranch_ID.Text.ToString()

                .Item("Product_ID") = TXTProduct_ID.Text.ToString()

                .Item("Customer_ID") = TXTCustomer_ID.Text.ToString()

                .Item("Member_No") = TXTMember_No.Text.ToString()

                .Item("Address") = TXTAddress.Text.ToString()

                .Item("Pupose_Of_Loan") = TXTPupose_Of_Loan.Text.ToString()

                .Item("Sector_Code_No") = TXTSector_Code_No.Text.ToString()

                ' Amounts are read from NumericValue rather than Text, so the Double column
                ' receives the control's number and not its formatted display string.
                .Item("AMOUNT_Applied") = TTNAMOUNT_Applied.NumericValue

                .Item("AMOUNT_Recommended") = TTNAMOUNT_Recommended.NumericValue

                .Item("Query_Raised") = TXTQuery_Raised.Text.ToString()

                .Item("Dat_Of_Query_Raised") = TTDDat_Of_Query_Raised.Text.ToString()

                .Item("Reply_Received") = TXTReply_Received.Text.ToString()

                .Item("Dat_Of_Reply_Received") = TTDDat_Of_Reply_Received.Text.ToString()

                .Item("Amount_Sanctioned") = TTNAmount_Sanctioned.NumericValue

                .Item("Dat_Of_Sanction") = TTDDat_Of_Sanction.Text.ToString()

                .Item("Sanction_Authority") = TXTSanction_Authority.Text.ToString()

                .Item("EMP_No") = TXTEMP_No.Text.ToString()

                .Item("EMP_Name") = TXTEMP_Name.Text.ToString()

                .Item("Dat_Of_Despatch") = TTDDat_Of_Despatch.Text.ToString()

                .Item("LoanAccNo") = TXTLoanAccNo.Text.ToString()

                .Item("BCSReceivedOn") = TTDBCSReceivedOn.Text.ToString()

                .Item("EUCReceivedOn") = TTDEUCReceivedOn.Text.ToString()

                .Item("Dat_Of_RemainderBCS") = TTDDat_Of_RemainderBCS.Text.ToString()

                .Item("Dat_Of_RemainderEUC") = TTDDat_Of_RemainderEUC.Text.ToString()
                ' Remarks is the only field stored in encoded form. FnRetriveFromDs applies the
                ' matching Decode, so any other code reading this column sees encoded text.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())


            End With
            '-- Finish HTML Form Fields 

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrowControlTable = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrowControlTable)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' Both hidden values are saved here, but on retrieve HDNHDNOpBrId is refilled from
                ' the session rather than from this column.
                .Item("HDNOpBrId") = HDNHDNOpBrId.Value.ToString()

                .Item("HddnBusdt") = HDNHddnBusdt.Value.ToString()
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrowControlTableDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrowControlTableDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()

                .Item("URL") = HDN_URL.Value.ToString()

                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()

                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With

            ' Only the presence of the task row is ensured here. ProcClearOMTaskDS then receives
            ' the whole DataSet, and no control values are copied into TBLOMTASK.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtRowOMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtRowOMTask)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch

            Throw

        End Try



    End Function

#End Region


#Region "Function to Retrieve Data from DataSet to Web Form"

    ''' <summary>
    ''' Does the reverse of FnAssignToDataset: it fills the status labels, then pushes row 0 of each
    ''' table into the controls, and finally applies the task group settings.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object

        Try


            ' The status labels come from FnRtnColValue under "ev" keys, not from dsFlds. They are
            ' filled before any table check, so they are set even when the form tables are empty.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim dtrow As DataRow
            Dim dtrowControlTable As DataRow
            Dim dtrowControlTableDef As DataRow
            Dim dtRowOMTask As DataRow

            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dtrow)
            End If

            '-- Start of HTML Form Fields

            With dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)


                ' Each value passes through FnChkDBNull with a type name before CStr. CStr on a
                ' raw DBNull throws InvalidCastException, and a freshly created row is all DBNull.
                TXTSI_No.Text = CStr(FnChkDBNull(.Item("SI_No"), "String"))

                TTDDate_Of_Receipt.Text = CStr(FnChkDBNull(.Item("Date_Of_Receipt"), "String"))

                TXTBranch_ID.Text = CStr(FnChkDBNull(.Item("Branch_ID"), "String"))

                TXTProduct_ID.Text = CStr(FnChkDBNull(.Item("Product_ID"), "String"))

                TXTCustomer_ID.Text = CStr(FnChkDBNull(.Item("Customer_ID"), "String"))

                TXTMember_No.Text = CStr(FnChkDBNull(.Item("Member_No"), "String"))

                TXTAddress.Text = CStr(FnChkDBNull(.Item("Address"), "String"))

                TXTPupose_Of_Loan.Text = CStr(FnChkDBNull(.Item("Pupose_Of_Loan"), "String"))

                TXTSector_Code_No.Text = CStr(FnChkDBNull(.Item("Sector_Code_No"), "String"))

                ' The amount goes through FnChkDBNull with "Double" and then CStr. The text box
                ' therefore shows the number as CStr formats it under the current culture, for
                ' example 1500.5 rather than a currency string.
                TTNAMOUNT_Applied.Text = CStr(FnChkDBNull(.Item("AMOUNT_Applied"), "Double"))

                TTNAMOUNT_Recommended.Text = CStr(FnChkDBNull(.Item("AMOUNT_Recommended"), "Double"))

                TXTQuery_Raised.Text = CStr(FnChkDBNull(.Item("Query_Raised"), "String"))

                TTDDat_Of_Query_Raised.Text = CStr(FnChkDBNull(.Item("Dat_Of_Query_Raised"), "String"))

                TXTReply_Received.Text = CStr(FnChkDBNull(.Item("Reply_Received"), "String"))

                TTDDat_Of_Reply_Received.Text = CStr(FnChkDBNull(.Item("Dat_Of_Reply_Received"), "String"))

                TTNAmount_Sanctioned.Text = CStr(FnChkDBNull(.Item("Amount_Sanctioned"), "Double"))

                TTDDat_Of_Sanction.Text = CStr(FnChkDBNull(.Item("Dat_Of_Sanction"), "String"))

                TXTSanction_Authority.Text = CStr(FnChkDBNull(.Item("Sanction_Authority"), "String"))

                TXTEMP_No.Text = CStr(FnChkDBNull(.Item("EMP_No"), "String"))

                TXTEMP_Name.Text = CStr(FnChkDBNull(.Item("EMP_Name"), "String"))

                TTDDat_Of_Despatch.Text = CStr(FnChkDBNull(.Item("Dat_Of_Despatch"), "String"))

                TXTLoanAccNo.Text = CStr(FnChkDBNull(.Item("LoanAccNo"), "String"))

                TTDBCSReceivedOn.Text = CStr(FnChkDBNull(.Item("BCSReceivedOn"), "String"))

                TTDEUCReceivedOn.Text = CStr(FnChkDBNull(.Item("EUCReceivedOn"), "String"))

                TTDDat_Of_RemainderBCS.Text = CStr(FnChkDBNull(.Item("Dat_Of_RemainderBCS"), "String"))

                TTDDat_Of_RemainderEUC.Text = CStr(FnChkDBNull(.Item("Dat_Of_RemainderEUC"), "String"))
                ' Decode reverses the Encode applied in FnAssignToDataset, so the user sees the
                ' Remarks text as it was originally typed.
                MULRemarks.Text = objEncoder.Decode(CStr(FnChkDBNull(.Item("Remarks"), "String")))


            End With
            '-- Finish HTML Form Fields 

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrowControlTable = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrowControlTable)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The branch id is always taken from Session("evBrId"), not from the saved
                ' HDNOpBrId column. Whatever was stored in TBLCONTROL is ignored on reload.
                HDNHDNOpBrId.Value = CStr(Session("evBrId"))

                HDNHddnBusdt.Value = CStr(FnChkDBNull(.Item("HddnBusdt"), "String"))
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrowControlTableDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrowControlTableDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CStr(FnChkDBNull(.Item("HDU_PK_ID"), "String"))

                HDN_URL.Value = CStr(FnChkDBNull(.Item("URL"), "String"))

                HdnDynTlBrChange.Value = CStr(FnChkDBNull(.Item("DynTlBrChange"), "String"))

                HDNDisableAll.Value = CStr(FnChkDBNull(.Item("DisableAll"), "String"))
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtRowOMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtRowOMTask)
            End If

            ' Called last so that the per-control settings from the task group act on controls
            ' that already hold their values.
            FnGetOMTaskGroup(dsFlds)

        Catch

            Throw

        End Try


    End Function

#End Region

#End Region

#Region "Function to set & Clear Data Controls on the WebForm"

#Region "Function to Clear data from Parent-Form Controls"

    ''' <summary>
    ''' The body holds only section markers, so a call changes nothing; the same is true of the
    ''' other parent-form methods below.
    ''' </summary>
    Public Function FnClearParentFrmCtls()

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Clear data from all Controls"

    ''' <summary>
    ''' Resets every data control and the six hidden fields, but not the key TXTSI_No, which
    ''' FnClearKeyCtls handles, so a full reset needs both calls. dsFlds is not touched.
    ''' </summary>
    Public Function FnClearCtls()

        Try

            TTDDate_Of_Receipt.Text = ""

            TXTBranch_ID.Text = ""

            TXTProduct_ID.Text = ""

            TXTCustomer_ID.Text = ""

            TXTMember_No.Text = ""

            TXTAddress.Text = ""

            TXTPupose_Of_Loan.Text = ""

            TXTSector_Code_No.Text = ""

            TTNAMOUNT_Applied.Text = ""

            TTNAMOUNT_Recommended.Text = ""

            TXTQuery_Raised.Text = ""

            TTDDat_Of_Query_Raised.Text = ""

            TXTReply_Received.Text = ""

            TTDDat_Of_Reply_Received.Text = ""

            TTNAmount_Sanctioned.Text = ""

            TTDDat_Of_Sanction.Text = ""

            TXTSanction_Authority.Text = ""

            TXTEMP_No.Text = ""

            TXTEMP_Name.Text = ""

            TTDDat_Of_Despatch.Text = ""

            TXTLoanAccNo.Text = ""

            TTDBCSReceivedOn.Text = ""

            TTDEUCReceivedOn.Text = ""

            TTDDat_Of_RemainderBCS.Text = ""

            TTDDat_Of_RemainderEUC.Text = ""
            MULRemarks.Text = objEncoder.Decode("")


            ' The hidden fields are blanked too, so they post back empty until FnRetriveFromDs or
            ' other code sets them again.
            HDNHDNOpBrId.Value = ""

            HDNHddnBusdt.Value = ""


            HDN_HDU_PK_ID.Value = ""

            HDN_URL.Value = ""

            HdnDynTlBrChange.Value = ""

            HDNDisableAll.Value = ""


        Catch

            Throw

        End Try


    End Function

#End Region

#End Region

#Region "Function to set & Clear Key Data Controls on the WebForm"

#Region "Function to Clear data from Parent-Form KeyControls"

    Public Function FnClearParentFrmKeyCtls()

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Clear data from Key Controls"

    ''' <summary>
    ''' SI_No is the only key control on this form, so clearing it is kept apart from FnClearCtls.
    ''' </summary>
    Public Function FnClearKeyCtls()

        Try


            TXTSI_No.Text = ""

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Set Focus on First Control on Web Form"

    ''' <summary>
    ''' Both branches do the same thing: they focus the date-of-receipt field only while it is
    ''' enabled.
    ''' </summary>
    Public Function FnFocusToFirstCtl()

        Try

            '-- Start of Child Form Part.
            If IsChildPage = True Then
                If TTDDate_Of_Receipt.Enabled Then
                    ' SetFocus receives the client id with "_TEXT" appended rather than the
                    ' control's ID, so a change to that control's rendered markup must keep this
                    ' id in step.
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If

            Else
                '-- End of Child Form Part.
                '-- Start of Parent Form Part.
                If TTDDate_Of_Receipt.Enabled Then
                    SetFocus("TTDDate_Of_Receipt_TEXT")
                End If
                '-- End of Parent Form Part.
            End If

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable from Parent-Form Controls"

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)

        Try


            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable for all Controls"

    ''' <summary>
    ''' Toggles the same data controls that FnClearCtls clears, except the hidden fields. The key is
    ''' left to FnEnableKeyCtls, so, for example, the key can stay locked while the data fields are
    ''' edited.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)

        Try

            TTDDate_Of_Receipt.Enabled = Enabled

            TXTBranch_ID.Enabled = Enabled

            TXTProduct_ID.Enabled = Enabled

            TXTCustomer_ID.Enabled = Enabled

            TXTMember_No.Enabled = Enabled

            TXTAddress.Enabled = Enabled

            TXTPupose_Of_Loan.Enabled = Enabled

            TXTSector_Code_No.Enabled = Enabled

            TTNAMOUNT_Applied.Enabled = Enabled

            TTNAMOUNT_Recommended.Enabled = Enabled

            TXTQuery_Raised.Enabled = Enabled

            TTDDat_Of_Query_Raised.Enabled = Enabled

            TXTReply_Received.Enabled = Enabled

            TTDDat_Of_Reply_Received.Enabled = Enabled

            TTNAmount_Sanctioned.Enabled = Enabled

            TTDDat_Of_Sanction.Enabled = Enabled

            TXTSanction_Authority.Enabled = Enabled

            TXTEMP_No.Enabled = Enabled

            TXTEMP_Name.Enabled = Enabled

            TTDDat_Of_Despatch.Enabled = Enabled

            TXTLoanAccNo.Enabled = Enabled

            TTDBCSReceivedOn.Enabled = Enabled

            TTDEUCReceivedOn.Enabled = Enabled

            TTDDat_Of_RemainderBCS.Enabled = Enabled

            TTDDat_Of_RemainderEUC.Enabled = Enabled
            MULRemarks.Enabled = Enabled

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable Parent-Form Button Controls"

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable All Button Controls"

    ''' <summary>
    ''' The Try block is empty, so enabling or disabling buttons through this method currently has
    ''' no effect.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)

        Try


        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable Parent-Form Key Controls"

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable for All Key Controls"

    ''' <summary>
    ''' The key text box is switched on its own, so it can be locked independently of the data
    ''' fields.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)

        Try


            TXTSI_No.Enabled = Enabled

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable Parent-Form SubKey Controls"

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable for All SubKey Controls"

    ''' <summary>
    ''' TTFTXTSI_No is driven through Disabled and Attributes, so it takes the inverse flag, and its
    ''' class switches so that its style follows its state. Enabled=False gives Disabled=True and
    ''' the class "finddisabled".
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)

        Try


            TTFTXTSI_No.Disabled = Not Enabled
            ' The class is removed before it is added, so exactly one class value is left on the
            ' element whichever branch runs.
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

#End Region


#Region "Function to Enable-Disable Parent-Form SubCtls...."

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)

        Try

            '-- Start of Child Form Part.

            '-- End of Child Form Part.

            '-- Start of Parent Form Part.

            '-- End of Parent Form Part.

        Catch

            Throw

        End Try


    End Function

#End Region

#Region "Function to Enable-Disable Sub Controls...."

    ''' <summary>
    ''' Applies the key lookup's pattern to the six lookups next to the branch, product, customer,
    ''' sector, sanction-authority and employee fields. All six share one state, and the class is
    ''' removed and re-added for the same reason as in FnEnableSubKeyCtls.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)

        Try

            TTFTXTBranch_ID.Disabled = Not Enabled
            TTFTXTProduct_ID.Disabled = Not Enabled
            TTFTXTCustomer_ID.Disabled = Not Enabled
            TTFTXTSector_Code_No.Disabled = Not Enabled
            TTFTXTSanction_Authority.Disabled = Not Enabled
            TTFTXTEMP_No.Disabled = Not Enabled


            TTFTXTBranch_ID.Attributes.Remove("Class")
            TTFTXTProduct_ID.Attributes.Remove("Class")
            TTFTXTCustomer_ID.Attributes.Remove("Class")
            TTFTXTSector_Code_No.Attributes.Remove("Class")
            TTFTXTSanction_Authority.Attributes.Remove("Class")
            TTFTXTEMP_No.Attributes.Remove("Class")
            ' For Enabled=True each lookup ends with Disabled=False and the class "find". For
            ' False it ends with Disabled=True and the class "finddisabled".
            If Enabled = True Then
                TTFTXTBranch_ID.Attributes.Add("Class", "find")
                TTFTXTProduct_ID.Attributes.Add("Class", "find")
                TTFTXTCustomer_ID.Attributes.Add("Class", "find")
                TTFTXTSector_Code_No.Attributes.Add("Class", "find")
                TTFTXTSanction_Authority.Attributes.Add("Class", "find")
                TTFTXTEMP_No.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTProduct_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTCustomer_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTSector_Code_No.Attributes.Add("Class", "finddisabled")
                TTFTXTSanction_Authority.Attributes.Add("Class", "finddisabled")
                TTFTXTEMP_No.Attributes.Add("Class", "finddisabled")

            End If

        Catch

            Throw

        End Try


    End Function

#End Region

#End Region

End Class
