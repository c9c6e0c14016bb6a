' Manages the entry form's controls and its backing dataset dsFlds: it blanks the screen and the
' dataset, switches the form between key entry and detail entry, and moves focus. FnShowNonKeyFlds
' drives the switch. It enables the detail controls while disabling the key controls and their TTF
' controls, or the reverse, and then focuses the first control that is now enabled. FnClearDataset
' keeps one row in each of three tables and resets it, which the row-0 read in FnGetOrSetAddDet
' relies on. FnExecuteValues and FnPrintValues copy the screen into dsFlds, stamp it, send it as
' XML through objOMan.FnSetToDB and load the reply back into dsFlds.
Imports OPMGNTWEB
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext

Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

#Region "All User Defined Functions"

#Region "All Page Level User Define Function"

    ''' <summary>
    ''' A call leaves every control unchanged and returns Nothing, since the function has no As
    ''' clause and never assigns its own name.
    ''' </summary>
    Public Function FnClearParentFrmCtls() 'To clear the values of Parent frame controls
        Try

        Catch Ex As Exception
            ' Throw with no operand rethrows the caught exception with its original stack trace,
            ' so this Try/Catch adds no handling; every function here follows the same pattern.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Blanks the detail side of the form only. Text boxes get an empty string, each grid is
    ''' emptied with ClearGrid, each combo loses its selection and the hidden fields are emptied.
    ''' Key fields are left for FnClearKeyCtls, and dsFlds is not touched, so a caller that needs
    ''' both screen and data blank must also call FnClearDataset.
    ''' </summary>
    Public Function FnClearCtls() 'To clear the values of the Header and Pop-up controls
        Try
            ' CType makes the TextBox.Text setter apply; if the control is not a TextBox, the cast
            ' throws InvalidCastException, which the Catch rethrows.
            CType(TXTsdwo, TextBox).Text = ""
            CType(TXTBroName, TextBox).Text = ""
            ' The hidden address values are blanked together with the address text, so no address
            ' from the previous record remains in the hidden fields.
            HDNHdnBusAdd.Value = ""
            HDNHdnBusAddRead.Value = ""
            HDNHdnResAdd.Value = ""
            HDNHdnResAddRead.Value = ""
            ' Each grid is cleared alongside its group of entry boxes, matching the four grid
            ' columns (GrdXml, TotXml, DelRows, GridRecCnt) that FnClearDataset resets in the
            ' dataset.
            GRDGrdCoBorrower.ClearGrid()
            CType(TXTCoName, TextBox).Text = ""
            CType(TXTmno4, TextBox).Text = ""
            CType(TXTCoSwdo, TextBox).Text = ""
            CType(TXTCoBusAdd, TextBox).Text = ""
            CType(TXTCoResAdd, TextBox).Text = ""
            GRDMortgagor.ClearGrid()
            CType(TXTMoName, TextBox).Text = ""
            CType(TXTMoMno, TextBox).Text = ""
            CType(TXTBoMno, TextBox).Text = ""
            CType(TXTMoSwdo, TextBox).Text = ""
            CType(TXTMoBusAdd, TextBox).Text = ""
            CType(TXTMoResAdd, TextBox).Text = ""
            GRDgurantor.ClearGrid()
            CType(TXTGoName, TextBox).Text = ""
            CType(TXTGoSwdo, TextBox).Text = ""
            CType(TXTGoMno, TextBox).Text = ""
            CType(TXTGoBusAdd, TextBox).Text = ""
            CType(TXTGoResAdd, TextBox).Text = ""
            CType(TXTPayOffice, TextBox).Text = ""
            CType(TXTDesignation, TextBox).Text = ""
            CType(TXTAddress, TextBox).Text = ""
            CType(TXTLSONo, TextBox).Text = ""
            CType(TXTBranch, TextBox).Text = ""
            ' Controls prefixed TTD are set through their own Text property with no cast.
            TTDDate.Text = ""
            CType(TXTROI, TextBox).Text = ""
            CType(TXTPrdName, TextBox).Text = ""
            CType(TXTPayAmt, TextBox).Text = ""
            GRDGrdDisburseDetl.ClearGrid()
            TTDDoRelease.Text = ""
            CType(TXTAmount, TextBox).Text = ""
            GRDGrdDocument.ClearGrid()
            ' ClearSelection leaves the combo with nothing selected; its items stay in place.
            CBODocument.ClearSelection()
            TTDDocDate.Text = ""
            GRDGrdMortDetl.ClearGrid()
            CType(TXTMortType, TextBox).Text = ""
            TTDMorDate.Text = ""
            GRDGrdPropertyDetl.ClearGrid()
            CBOImmovable.ClearSelection()
            CType(TXTSNo, TextBox).Text = ""
            CType(TXTStreet, TextBox).Text = ""
            CType(TXTSRO, TextBox).Text = ""
            CType(TXTRoad, TextBox).Text = ""
            CType(TXTArea, TextBox).Text = ""
            CType(TXTTaluk, TextBox).Text = ""
            CType(TXTExtent, TextBox).Text = ""
            CType(TXTMeasure, TextBox).Text = ""
            CType(TXTBoundaries, TextBox).Text = ""
            CType(TXTMovable, TextBox).Text = ""
            CType(TXTDemandNotice, TextBox).Text = ""
            CType(TXTAckDetails, TextBox).Text = ""
            CType(TXTRegNotice, TextBox).Text = ""
            CType(TXTAckDetails2, TextBox).Text = ""
            CType(TXTForeclor, TextBox).Text = ""
            CType(TXTAckDetails3, TextBox).Text = ""
            TTDForeclosExpDt.Text = ""
            TTDDoPermission.Text = ""
            TTDDemandDt.Text = ""
            CType(TTCDemandAmt, TextBox).Text = ""
            TTDAmountAsonDt.Text = ""
            CType(TXTServiceDetl, TextBox).Text = ""
            TTDPossessionDt.Text = ""
            CType(TXTAffixturDetls, TextBox).Text = ""
            TTDPublicDt.Text = ""
            CType(TXTPublicDetails, TextBox).Text = ""
            TTDSaleNtcDt.Text = ""
            TTDInspectionDt.Text = ""
            TTDDtofSale.Text = ""
            CType(TXTAffixtureDetail, TextBox).Text = ""
            CType(TXTSLConfirmationFVR, TextBox).Text = ""
            CType(TTCHBPurchasAmt, TextBox).Text = ""
            TTDSLCertfiDt.Text = ""
            CBOWrittenoff.ClearSelection()
            TTDDOWritten.Text = ""
            CType(TXTWrittenAmt, TextBox).Text = ""
            CBOLegalcases.ClearSelection()
            CBOClosureLoan.ClearSelection()
            CBOWithdrawal.ClearSelection()
            CBOPendingSarfaesi.ClearSelection()
            CType(TXTStatus, TextBox).Text = ""
            TTDPublicDt1.Text = ""
            CType(TXTPublicDetails1, TextBox).Text = ""
            ' These four hidden fields share names with the TBLCONTROLDEF columns HDU_PK_ID, URL,
            ' DynTlBrChange and DisableAll that FnClearDataset resets.
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmKeyCtls() 'To clear the values of Parent frame key controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Clears the key fields only. BrID and PrdID each have a DTXT and a TXT control, and both are
    ''' blanked, matching the DBrID/BrID and DPrdID/PrdID pairs in TBLCONTROL.
    ''' </summary>
    Public Function FnClearKeyCtls() 'To clear the values of Header key controls
        Try
            DTXTBrID.Text = ""
            CType(TXTBrID, TextBox).Text = ""
            DTXTPrdID.Text = ""
            CType(TXTPrdID, TextBox).Text = ""
            CType(TXTAcctID, TextBox).Text = ""
            CType(TXTOpNo, TextBox).Text = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focuses TXTsdwo only when it is enabled. Both branches do the same thing, so in key mode,
    ''' after FnEnableCtls(False) has run, no focus is set.
    ''' </summary>
    Public Function FnFocusToFirstCtl() 'To set the focus on the first non key control
        Try
            If IsChildPage Then
                If CType(TXTsdwo, TextBox).Enabled Then
                    ' Page.SetFocus takes the control ID as a string, so renaming TXTsdwo means
                    ' changing this literal too.
                    SetFocus("TXTsdwo")
                End If
            Else
                If CType(TXTsdwo, TextBox).Enabled Then
                    SetFocus("TXTsdwo")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A call has no effect, yet FnShowNonKeyFlds still passes it the mode flag, so anything added
    ''' here will follow the key/detail switch.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean) 'To enable/disable the Parent frame controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Enables or disables every detail input and grid in one pass. Text boxes, grids and combos
    ''' take Enabled directly, while the ADD and btnAddTo controls expose only Disabled and so get
    ''' the inverse: FnEnableCtls(False) sets Disabled = True on each of them.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean) 'To enable/disable the Header and Pop-up controls
        Try
            CType(TXTBoMno, TextBox).Enabled = Enabled
            CType(TXTsdwo, TextBox).Enabled = Enabled
            CType(TXTBroName, TextBox).Enabled = Enabled
            ' The flag is inverted here because Disabled is the opposite of Enabled; passing True
            ' leaves these controls usable.
            ADDBoBusAdd.Disabled = Not Enabled
            ADDBoResAdd.Disabled = Not Enabled
            GRDGrdCoBorrower.Enabled = Enabled
            btnAddToGRDGrdCoBorrower.Disabled = Not Enabled
            CType(TXTCoName, TextBox).Enabled = Enabled
            CType(TXTmno4, TextBox).Enabled = Enabled
            CType(TXTCoSwdo, TextBox).Enabled = Enabled
            CType(TXTCoBusAdd, TextBox).Enabled = Enabled
            CType(TXTCoResAdd, TextBox).Enabled = Enabled
            GRDMortgagor.Enabled = Enabled
            btnAddToGRDMortgagor.Disabled = Not Enabled
            CType(TXTMoName, TextBox).Enabled = Enabled
            CType(TXTMoMno, TextBox).Enabled = Enabled
            CType(TXTMoSwdo, TextBox).Enabled = Enabled
            CType(TXTMoBusAdd, TextBox).Enabled = Enabled
            CType(TXTMoResAdd, TextBox).Enabled = Enabled
            GRDgurantor.Enabled = Enabled
            btnAddToGRDgurantor.Disabled = Not Enabled
            CType(TXTGoName, TextBox).Enabled = Enabled
            CType(TXTGoSwdo, TextBox).Enabled = Enabled
            CType(TXTGoMno, TextBox).Enabled = Enabled
            CType(TXTGoBusAdd, TextBox).Enabled = Enabled
            CType(TXTGoResAdd, TextBox).Enabled = Enabled
            CType(TXTPayOffice, TextBox).Enabled = Enabled
            CType(TXTDesignation, TextBox).Enabled = Enabled
            CType(TXTAddress, TextBox).Enabled = Enabled
            CType(TXTLSONo, TextBox).Enabled = Enabled
            CType(TXTBranch, TextBox).Enabled = Enabled
            TTDDate.Enabled = Enabled
            CType(TXTROI, TextBox).Enabled = Enabled
            CType(TXTPrdName, TextBox).Enabled = Enabled
            CType(TXTPayAmt, TextBox).Enabled = Enabled
            GRDGrdDisburseDetl.Enabled = Enabled
            btnAddToGRDGrdDisburseDetl.Disabled = Not Enabled
            TTDDoRelease.Enabled = Enabled
            CType(TXTAmount, TextBox).Enabled = Enabled
            GRDGrdDocument.Enabled = Enabled
            btnAddToGRDGrdDocument.Disabled = Not Enabled
            GRDGrdDocument.Enabled = Enabled
            btnAddToGRDGrdDocument.Disabled = Not Enabled
            CBODocument.Enabled = Enabled
            TTDDocDate.Enabled = Enabled
            GRDGrdMortDetl.Enabled = Enabled
            btnAddToGRDGrdMortDetl.Disabled = Not Enabled
            CType(TXTMortType, TextBox).Enabled = Enabled
            TTDMorDate.Enabled = Enabled
            GRDGrdPropertyDetl.Enabled = Enabled
            btnAddToGRDGrdPropertyDetl.Disabled = Not Enabled
            CBOImmovable.Enabled = Enabled
            CType(TXTSNo, TextBox).Enabled = Enabled
            CType(TXTStreet, TextBox).Enabled = Enabled
            CType(TXTSRO, TextBox).Enabled = Enabled
            CType(TXTRoad, TextBox).Enabled = Enabled
            CType(TXTArea, TextBox).Enabled = Enabled
            CType(TXTTaluk, TextBox).Enabled = Enabled
            CType(TXTExtent, TextBox).Enabled = Enabled
            CType(TXTMeasure, TextBox).Enabled = Enabled
            CType(TXTBoundaries, TextBox).Enabled = Enabled
            CType(TXTMovable, TextBox).Enabled = Enabled
            CType(TXTDemandNotice, TextBox).Enabled = Enabled
            CType(TXTAckDetails, TextBox).Enabled = Enabled
            CType(TXTRegNotice, TextBox).Enabled = Enabled
            CType(TXTAckDetails2, TextBox).Enabled = Enabled
            CType(TXTForeclor, TextBox).Enabled = Enabled
            CType(TXTAckDetails3, TextBox).Enabled = Enabled
            TTDForeclosExpDt.Enabled = Enabled
            TTDDoPermission.Enabled = Enabled
            TTDDemandDt.Enabled = Enabled
            CType(TTCDemandAmt, TextBox).Enabled = Enabled
            TTDAmountAsonDt.Enabled = Enabled
            CType(TXTServiceDetl, TextBox).Enabled = Enabled
            TTDPossessionDt.Enabled = Enabled
            CType(TXTAffixturDetls, TextBox).Enabled = Enabled
            TTDPublicDt.Enabled = Enabled
            CType(TXTPublicDetails, TextBox).Enabled = Enabled
            TTDSaleNtcDt.Enabled = Enabled
            TTDInspectionDt.Enabled = Enabled
            TTDDtofSale.Enabled = Enabled
            CType(TXTAffixtureDetail, TextBox).Enabled = Enabled
            CType(TXTSLConfirmationFVR, TextBox).Enabled = Enabled
            CType(TTCHBPurchasAmt, TextBox).Enabled = Enabled
            TTDSLCertfiDt.Enabled = Enabled
            CBOWrittenoff.Enabled = Enabled
            TTDDOWritten.Enabled = Enabled
            CType(TXTWrittenAmt, TextBox).Enabled = Enabled
            CBOLegalcases.Enabled = Enabled
            CBOClosureLoan.Enabled = Enabled
            CBOWithdrawal.Enabled = Enabled
            CBOPendingSarfaesi.Enabled = Enabled
            CType(TXTStatus, TextBox).Enabled = Enabled
            TTDPublicDt1.Enabled = Enabled
            CType(TXTPublicDetails1, TextBox).Enabled = Enabled
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean) 'To enable/disable the Parent frame Button controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Touches only the two address controls, which FnEnableCtls also sets; when both run,
    ''' whichever runs last decides their state.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean) 'To enable/disable the Header and Pop-up buttons
        Try
            ADDBoBusAdd.Disabled = Not Enabled
            ADDBoResAdd.Disabled = Not Enabled
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean) 'To enable/disable the Parent frame Key controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the TXT key boxes change; the DTXT boxes cleared by FnClearKeyCtls keep whatever
    ''' enabled state they already have.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean) 'To enable/disable the Header Key controls
        Try
            CType(TXTBrID, TextBox).Enabled = Enabled
            CType(TXTPrdID, TextBox).Enabled = Enabled
            CType(TXTAcctID, TextBox).Enabled = Enabled
            CType(TXTOpNo, TextBox).Enabled = Enabled
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean) 'To enable/disable the Parent frame Sub Key controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Disables or enables the four TTF controls beside the key boxes and restyles them to match.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean) 'To enable/disable the Sub Key controls
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            TTFTXTOpNo.Disabled = Not Enabled

            ' Removing the class first and then adding it leaves each control with exactly one
            ' class value: find when enabled, finddisabled when disabled, so the style tracks the
            ' Disabled flag set above.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            TTFTXTOpNo.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
                TTFTXTOpNo.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTOpNo.Attributes.Add("Class", "finddisabled")
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean) 'To enable/disable the Parent frame Sub controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean) 'To enable/disable the Sub controls
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' When SetXml is True, copies column CtlName of row 0 of table TableName into Hdnxml; when
    ''' False, nothing is read or written. Row 0 must exist, which FnClearDataset guarantees for
    ''' TBLCONTROL and TBLCONTROLDEF. A wrong table or column name fails on lookup, and that
    ''' exception is rethrown.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean) 'To get or set the Address 
        Try

            If SetXml Then Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Puts dsFlds back to a blank record. For each of TBLCONTROL, TBLCONTROLDEF and TBLOMTASK, it
    ''' adds a row if the table is empty and then resets row 0. Only row 0 is touched, so any extra
    ''' rows keep their values.
    ''' </summary>
    Public Function FnClearDataset() 'To clear the values in dataset 
        Try
            Dim DR As DataRow
            Dim defDR As DataRow
            Dim OMtskDr As DataRow
            ' Rows(0) below would throw on an empty table, so a fresh row is added first. For
            ' example, on a first load with zero rows, the new row gets column defaults and is
            ' then overwritten field by field.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("AcctID") = ""
                .Item("OpNo") = ""
                .Item("BoMno") = ""
                .Item("sdwo") = ""
                .Item("BroName") = ""
                .Item("BoBusAdd") = ""
                .Item("BoResAdd") = ""
                .Item("HdnBusAdd") = ""
                .Item("HdnBusAddRead") = ""
                .Item("HdnResAdd") = ""
                .Item("HdnResAddRead") = ""
                ' Each grid has four columns here: GrdXml, TotXml and DelRows are emptied and
                ' GridRecCnt is set to 0, so an emptied grid reports a count of zero.
                .Item("GrdCoBorrower_GrdXml") = ""
                .Item("GrdCoBorrower_TotXml") = ""
                .Item("GrdCoBorrower_DelRows") = ""
                .Item("GrdCoBorrower_GridRecCnt") = 0
                .Item("CoName") = ""
                .Item("mno4") = ""
                .Item("CoSwdo") = ""
                .Item("CoBusAdd") = ""
                .Item("CoResAdd") = ""
                .Item("Mortgagor_GrdXml") = ""
                .Item("Mortgagor_TotXml") = ""
                .Item("Mortgagor_DelRows") = ""
                .Item("Mortgagor_GridRecCnt") = 0
                .Item("MoName") = ""
                .Item("MoMno") = ""
                .Item("MoSwdo") = ""
                .Item("MoBusAdd") = ""
                .Item("MoResAdd") = ""
                .Item("gurantor_GrdXml") = ""
                .Item("gurantor_TotXml") = ""
                .Item("gurantor_DelRows") = ""
                .Item("gurantor_GridRecCnt") = 0
                .Item("GoName") = ""
                .Item("GoSwdo") = ""
                .Item("GoMno") = ""
                .Item("GoBusAdd") = ""
                .Item("GoResAdd") = ""
                .Item("PayOffice") = ""
                .Item("Designation") = ""
                .Item("Address") = ""
                .Item("LSONo") = ""
                .Item("Branch") = ""
                .Item("Date") = ""
                ' ROI gets 0 rather than an empty string, as do PayAmt, Amount, DemandAmt,
                ' HBPurchasAmt and WrittenAmt. Every other column that is not a count gets an
                ' empty string, the date columns included.
                .Item("ROI") = 0
                .Item("PrdName") = ""
                .Item("PayAmt") = 0
                .Item("GrdDisburseDetl_GrdXml") = ""
                .Item("GrdDisburseDetl_TotXml") = ""
                .Item("GrdDisburseDetl_DelRows") = ""
                .Item("GrdDisburseDetl_GridRecCnt") = 0
                .Item("DoRelease") = ""
                .Item("Amount") = 0
                .Item("GrdDocument_GrdXml") = ""
                .Item("GrdDocument_TotXml") = ""
                .Item("GrdDocument_DelRows") = ""
                .Item("GrdDocument_GridRecCnt") = 0
                .Item("Document_GrdXml") = ""
                .Item("Document_TotXml") = ""
                .Item("Document_DelRows") = ""
                .Item("Document_GridRecCnt") = 0
                .Item("Document") = ""
                .Item("DocDate") = ""
                .Item("GrdMortDetl_GrdXml") = ""
                .Item("GrdMortDetl_TotXml") = ""
                .Item("GrdMortDetl_DelRows") = ""
                .Item("GrdMortDetl_GridRecCnt") = 0
                .Item("MortType") = ""
                .Item("MorDate") = ""
                .Item("GrdPropertyDetl_GrdXml") = ""
                .Item("GrdPropertyDetl_TotXml") = ""
                .Item("GrdPropertyDetl_DelRows") = ""
                .Item("GrdPropertyDetl_GridRecCnt") = 0
                .Item("Immovable") = ""
                .Item("SNo") = ""
                .Item("Street") = ""
                .Item("SRO") = ""
                .Item("Area") = ""
                .Item("Taluk") = ""
                .Item("Extent") = ""
                .Item("Measure") = ""
                .Item("Boundaries") = ""
                .Item("Movable") = ""
                .Item("DemandNotice") = ""
                .Item("AckDetails") = ""
                .Item("RegNotice") = ""
                .Item("AckDetails2") = ""
                .Item("Foreclor") = ""
                .Item("AckDetails3") = ""
                .Item("ForeclosExp") = ""
                .Item("DoPermission") = ""
                .Item("DemandDt") = ""
                .Item("DemandAmt") = 0
                .Item("AmountAsonDt") = ""
                .Item("ServiceDetl") = ""
                .Item("PossessionDt") = ""
                .Item("AffixturDetls") = ""
                .Item("PublicDt") = ""
                .Item("PublicDetails") = ""
                .Item("SaleNtcDt") = ""
                .Item("InspectionDt") = ""
                .Item("DtofSale") = ""
                .Item("AffixtureDetail") = ""
                .Item("SLConfirmationFVR") = ""
                .Item("HBPurchasAmt") = 0
                .Item("SLCertfiDt") = ""
                .Item("Writtenoff") = ""
                .Item("DOWritten") = ""
                .Item("WrittenAmt") = 0
                .Item("Legalcases") = ""
                .Item("ClosureLoan") = ""
                .Item("Withdrawal") = ""
                .Item("PendingSarfaesi") = ""
                .Item("Status") = ""
                .Item("OprBrID") = ""
                .Item("PublicDt1") = ""
                .Item("PublicDetails1") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                defDR = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(defDR)
            End If
            ' TBLCONTROLDEF holds the four values that FnClearCtls also empties in the hidden
            ' fields of the same names.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' Only a row is guaranteed here; its values are reset by ProcClearOMTaskDS, which
            ' receives the whole dataset once all three tables have a row.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMtskDr = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMtskDr)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Switches the form between key mode and detail mode. With ShwNonKeyflds True, the detail
    ''' controls are enabled and the key controls and TTF controls are disabled; with False, it is
    ''' the reverse. For example, FnShowNonKeyFlds(True) on a non-child page enables the detail
    ''' inputs, disables TXTBrID through TXTOpNo, styles the four TTF controls finddisabled and
    ''' focuses TXTsdwo.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True) 'To Show the non key controls and RUD task button
        Try
            ' On a child page every parent-frame call gets False whatever the mode, so the parent
            ' frame stays disabled; otherwise the parent frame follows the same key/detail split
            ' as this page.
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
            ' FnEnableSubKeyCtls runs last in this group, and the focus step below depends on the
            ' enabled states these calls have just set.
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Passing IsSetFocus as False switches modes without moving focus. In detail mode
            ' focus goes to TXTsdwo and in key mode to TXTBrID, each only if that control is now
            ' enabled.
            If IsSetFocus = True Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Mirrors FnFocusToFirstCtl for key mode: it focuses TXTBrID by ID only when that box is
    ''' enabled, with the same result on child and non-child pages.
    ''' </summary>
    Public Function FnFocusToFirstKCtl() 'To set the focus on the first key control 
        Try
            If IsChildPage Then
                If CType(TXTBrID, TextBox).Enabled Then
                    SetFocus("TXTBrID")
                End If
            Else
                If CType(TXTBrID, TextBox).Enabled Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends the current record and returns the first element of FnSetToDB's result. The steps run
    ''' in a fixed order: copy the screen into dsFlds, stamp the time, serialize with
    ''' FuncSetXMLString, submit, then parse the second element back into dsFlds with
    ''' FuncGetXMLString, and finally call FnExecuteTask(False).
    ''' </summary>
    Public Function FnExecuteValues() 'Used for Execute FuncSet method call
        Try
            FnAssignToDataset()
            ' evDateTime is the date in Global_asax.DateFormat, then two spaces, then the time of
            ' day as TimeSpan text such as 14:05:09.1234567. It is written after
            ' FnAssignToDataset, so it is the last value set before serialization.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnSetToDB's result must have at least two elements, because both index 0 and index 1
            ' are read below.
            Dim StrPassValue As String()
            'Note:- 1.Declare and assign only one string variable and Do not change anything in passvalue except colnentvar
            StrPassValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 is the reply, parsed back into dsFlds using ColnEntVar and
            ' StrDetXmlSchema, while element 0 is handed to the caller. With fewer than two
            ' elements, the index throws and the exception is rethrown.
            objXmlMsg.FuncGetXMLString(StrPassValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrPassValue(0)
            ' Runs after dsFlds has been refreshed from the reply. If it throws, the exception
            ' propagates and the caller receives no result, even though FnSetToDB has already been
            ' called.
            FnExecuteTask(False)
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the same sequence as FnExecuteValues step for step and returns element 0 of the
    ''' FnSetToDB result. The two differ only in name, so a change to the send sequence usually has
    ''' to be made in both.
    ''' </summary>
    Public Function FnPrintValues() 'Used for Print FuncSet method call
        Try
            'Note:- 1.Call FnAssignToDataset method to set the data to dataset .
            'Note:- 2.Declare and assign only one string variable and Do not change anything in passvalue except colnentvar
            FnAssignToDataset()
            ' Stamped after FnAssignToDataset has copied the screen into dsFlds, so this is the
            ' last value written before the dataset is serialized.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrPassValue As String()
            ' blnAllowOverride is passed to FnSetToDB unchanged on both the execute and the print
            ' path.
            StrPassValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrPassValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrPassValue(0)
            ' FnExecuteTask(False) is called here as well, so printing ends with the same task
            ' call as executing.
            FnExecuteTask(False)
        Catch Ex As Exception
            Throw
        End Try
    End Function
#End Region

#End Region

End Class
