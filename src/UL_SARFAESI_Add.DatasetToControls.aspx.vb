' Copies one record held in the shared dataset dsFlds into the page's controls. FnRetriveFromDs
' first sets the status labels through FnRtnColValue, then reads the first row of TBLCONTROL into
' text boxes, hidden fields, grid controls and dropdowns, then the first row of TBLCONTROLDEF into
' page-level hidden fields. Last, it makes sure TBLOMTASK has a row and passes the whole dataset
' to FnGetOMTaskGroup. If any of the three tables is empty, a new row is added first so that
' Rows(0) exists. dsFlds must already hold all three tables with every column named here, or the
' lookups throw.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTtext
Imports Microsoft.VisualBasic
Imports System.Web.Mail
Imports TTDataAccess
Imports TT.BusinessRules
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Data
Imports System.Web.UI.Page
Imports System.Configuration.ConfigurationManager
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Web.UI.HtmlControls
Imports TTDateWeb
Imports TT
Imports DocumentFormat
Imports DAL_INTACCTS

Partial Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Works only by side effect on the page's controls. Controls are set in order, so an exception
    ''' partway through leaves the earlier controls already filled. The Catch passes the exception
    ''' on to the caller.
    ''' </summary>
    Function FnRetriveFromDs()
        Try


            ' The four status labels are read through FnRtnColValue by name, before and apart from
            ' the TBLCONTROL row used below.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' DR, DRD and DROMT hold only rows newly created for empty tables. DRControlRow and
            ' DRControlDefRow point at the row that is actually read.
            Dim DR, DRD, DROMT, DRControlRow, DRControlDefRow As DataRow

            ' On a new record TBLCONTROL can be empty. A new row is added here and stays in dsFlds
            ' after this call. Its columns hold their defaults, normally DBNull, which FnChkDBNull
            ' receives below.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            DRControlRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            With DRControlRow

                ' Each value goes through FnChkDBNull with the target type name. Nearly all
                ' columns are read as "String", and only the grid record counts are read as
                ' "Int32".
                DTXTBrID.Text = FnChkDBNull(DRControlRow("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(DRControlRow("BrID"), "String")
                DTXTPrdID.Text = FnChkDBNull(DRControlRow("DPrdID"), "String")
                TXTPrdID.Text = FnChkDBNull(DRControlRow("PrdID"), "String")
                TXTAcctID.Text = FnChkDBNull(DRControlRow("AcctID"), "String")
                TXTOpNo.Text = FnChkDBNull(DRControlRow("OpNo"), "String")
                TXTBoMno.Text = FnChkDBNull(DRControlRow("BoMno"), "String")
                TXTsdwo.Text = FnChkDBNull(DRControlRow("sdwo"), "String")
                TXTBroName.Text = FnChkDBNull(DRControlRow("BroName"), "String")
                ' The borrower's business and residence addresses go into hidden fields. The
                ' co-borrower, mortgagor and guarantor addresses go into visible text boxes.
                HDNHdnBusAdd.Value = FnChkDBNull(DRControlRow("BoBusAdd"), "String")
                HDNHdnResAdd.Value = FnChkDBNull(DRControlRow("BoResAdd"), "String")
                ' Each grid control is loaded from four columns sharing its prefix: grid XML,
                ' totals XML, deleted rows and record count. The same pattern repeats for
                ' Mortgagor, gurantor, GrdDisburseDetl, GrdDocument, GrdMortDetl and
                ' GrdPropertyDetl, so a new grid needs all four columns in TBLCONTROL.
                GRDGrdCoBorrower.GetGridXml = FnChkDBNull(DRControlRow("GrdCoBorrower_GrdXml"), "String")
                GRDGrdCoBorrower.GetTotXml = FnChkDBNull(DRControlRow("GrdCoBorrower_TotXml"), "String")
                GRDGrdCoBorrower.GetDelRows = FnChkDBNull(DRControlRow("GrdCoBorrower_DelRows"), "String")
                GRDGrdCoBorrower.GetRecCnt = FnChkDBNull(DRControlRow("GrdCoBorrower_GridRecCnt"), "Int32")
                TXTCoName.Text = FnChkDBNull(DRControlRow("CoName"), "String")
                TXTmno4.Text = FnChkDBNull(DRControlRow("mno4"), "String")
                TXTCoSwdo.Text = FnChkDBNull(DRControlRow("CoSwdo"), "String")
                TXTCoBusAdd.Text = FnChkDBNull(DRControlRow("CoBusAdd"), "String")
                TXTCoResAdd.Text = FnChkDBNull(DRControlRow("CoResAdd"), "String")
                GRDMortgagor.GetGridXml = FnChkDBNull(DRControlRow("Mortgagor_GrdXml"), "String")
                GRDMortgagor.GetTotXml = FnChkDBNull(DRControlRow("Mortgagor_TotXml"), "String")
                GRDMortgagor.GetDelRows = FnChkDBNull(DRControlRow("Mortgagor_DelRows"), "String")
                GRDMortgagor.GetRecCnt = FnChkDBNull(DRControlRow("Mortgagor_GridRecCnt"), "Int32")
                TXTMoName.Text = FnChkDBNull(DRControlRow("MoName"), "String")
                TXTMoMno.Text = FnChkDBNull(DRControlRow("MoMno"), "String")
                TXTMoSwdo.Text = FnChkDBNull(DRControlRow("MoSwdo"), "String")
                TXTMoBusAdd.Text = FnChkDBNull(DRControlRow("MoBusAdd"), "String")
                TXTMoResAdd.Text = FnChkDBNull(DRControlRow("MoResAdd"), "String")
                GRDgurantor.GetGridXml = FnChkDBNull(DRControlRow("gurantor_GrdXml"), "String")
                GRDgurantor.GetTotXml = FnChkDBNull(DRControlRow("gurantor_TotXml"), "String")
                GRDgurantor.GetDelRows = FnChkDBNull(DRControlRow("gurantor_DelRows"), "String")
                GRDgurantor.GetRecCnt = FnChkDBNull(DRControlRow("gurantor_GridRecCnt"), "Int32")
                TXTGoName.Text = FnChkDBNull(DRControlRow("GoName"), "String")
                TXTGoSwdo.Text = FnChkDBNull(DRControlRow("GoSwdo"), "String")
                TXTGoMno.Text = FnChkDBNull(DRControlRow("GoMno"), "String")
                TXTGoBusAdd.Text = FnChkDBNull(DRControlRow("GoBusAdd"), "String")
                TXTGoResAdd.Text = FnChkDBNull(DRControlRow("GoResAdd"), "String")
                TXTPayOffice.Text = FnChkDBNull(DRControlRow("PayOffice"), "String")
                TXTDesignation.Text = FnChkDBNull(DRControlRow("Designation"), "String")
                TXTAddress.Text = FnChkDBNull(DRControlRow("Address"), "String")
                TXTLSONo.Text = FnChkDBNull(DRControlRow("LSONo"), "String")
                TXTBranch.Text = FnChkDBNull(DRControlRow("Branch"), "String")
                TTDDate.Text = FnChkDBNull(DRControlRow("Date"), "String")
                TXTROI.Text = FnChkDBNull(DRControlRow("ROI"), "String")
                TXTPrdName.Text = FnChkDBNull(DRControlRow("PrdName"), "String")
                TXTPayAmt.Text = FnChkDBNull(DRControlRow("PayAmt"), "String")
                ' An amount that comes back as an empty string is shown as 0. The Integer 0 is
                ' converted to the text "0" on assignment, so a blank row displays "0" instead of
                ' an empty box.
                If TXTPayAmt.Text = "" Then TXTPayAmt.Text = 0
                GRDGrdDisburseDetl.GetGridXml = FnChkDBNull(DRControlRow("GrdDisburseDetl_GrdXml"), "String")
                GRDGrdDisburseDetl.GetTotXml = FnChkDBNull(DRControlRow("GrdDisburseDetl_TotXml"), "String")
                GRDGrdDisburseDetl.GetDelRows = FnChkDBNull(DRControlRow("GrdDisburseDetl_DelRows"), "String")
                GRDGrdDisburseDetl.GetRecCnt = FnChkDBNull(DRControlRow("GrdDisburseDetl_GridRecCnt"), "Int32")
                TTDDoRelease.Text = FnChkDBNull(DRControlRow("DoRelease"), "String")
                TXTAmount.Text = FnChkDBNull(DRControlRow("Amount"), "String")
                GRDGrdDocument.GetGridXml = FnChkDBNull(DRControlRow("GrdDocument_GrdXml"), "String")
                GRDGrdDocument.GetTotXml = FnChkDBNull(DRControlRow("GrdDocument_TotXml"), "String")
                GRDGrdDocument.GetDelRows = FnChkDBNull(DRControlRow("GrdDocument_DelRows"), "String")
                GRDGrdDocument.GetRecCnt = FnChkDBNull(DRControlRow("GrdDocument_GridRecCnt"), "Int32")
                ' ClearSelection runs first so that only the stored value ends up selected in the
                ' dropdown.
                CBODocument.ClearSelection()
                ' FindByValue returns Nothing when no list item has the stored value, and setting
                ' Selected on Nothing throws a NullReferenceException that the Catch rethrows. So
                ' the stored Document value must match an item value, including the value a blank
                ' row yields. For example, an empty result needs an item whose value is empty.
                CBODocument.Items.FindByValue(FnChkDBNull(DRControlRow("Document"), "String")).Selected = True
                TTDDocDate.Text = FnChkDBNull(DRControlRow("DocDate"), "String")
                GRDGrdMortDetl.GetGridXml = FnChkDBNull(DRControlRow("GrdMortDetl_GrdXml"), "String")
                GRDGrdMortDetl.GetTotXml = FnChkDBNull(DRControlRow("GrdMortDetl_TotXml"), "String")
                GRDGrdMortDetl.GetDelRows = FnChkDBNull(DRControlRow("GrdMortDetl_DelRows"), "String")
                GRDGrdMortDetl.GetRecCnt = FnChkDBNull(DRControlRow("GrdMortDetl_GridRecCnt"), "Int32")
                TXTMortType.Text = FnChkDBNull(DRControlRow("MortType"), "String")
                TTDMorDate.Text = FnChkDBNull(DRControlRow("MorDate"), "String")
                GRDGrdPropertyDetl.GetGridXml = FnChkDBNull(DRControlRow("GrdPropertyDetl_GrdXml"), "String")
                GRDGrdPropertyDetl.GetTotXml = FnChkDBNull(DRControlRow("GrdPropertyDetl_TotXml"), "String")
                GRDGrdPropertyDetl.GetDelRows = FnChkDBNull(DRControlRow("GrdPropertyDetl_DelRows"), "String")
                GRDGrdPropertyDetl.GetRecCnt = FnChkDBNull(DRControlRow("GrdPropertyDetl_GridRecCnt"), "Int32")
                CBOImmovable.ClearSelection()
                ' Immovable follows the same clear-then-find rule, so its stored value must also
                ' match an item in CBOImmovable.
                CBOImmovable.Items.FindByValue(FnChkDBNull(DRControlRow("Immovable"), "String")).Selected = True
                TXTSNo.Text = FnChkDBNull(DRControlRow("SNo"), "String")
                TXTStreet.Text = FnChkDBNull(DRControlRow("Street"), "String")
                TXTSRO.Text = FnChkDBNull(DRControlRow("SRO"), "String")
                TXTArea.Text = FnChkDBNull(DRControlRow("Area"), "String")
                TXTTaluk.Text = FnChkDBNull(DRControlRow("Taluk"), "String")
                TXTExtent.Text = FnChkDBNull(DRControlRow("Extent"), "String")
                TXTMeasure.Text = FnChkDBNull(DRControlRow("Measure"), "String")
                TXTBoundaries.Text = FnChkDBNull(DRControlRow("Boundaries"), "String")
                TXTMovable.Text = FnChkDBNull(DRControlRow("Movable"), "String")
                TXTDemandNotice.Text = FnChkDBNull(DRControlRow("DemandNotice"), "String")
                TXTAckDetails.Text = FnChkDBNull(DRControlRow("AckDetails"), "String")
                TXTRegNotice.Text = FnChkDBNull(DRControlRow("RegNotice"), "String")
                TXTAckDetails2.Text = FnChkDBNull(DRControlRow("AckDetails2"), "String")
                TXTForeclor.Text = FnChkDBNull(DRControlRow("Foreclor"), "String")
                TXTAckDetails3.Text = FnChkDBNull(DRControlRow("AckDetails3"), "String")
                TTDForeclosExpDt.Text = FnChkDBNull(DRControlRow("ForeclosExp"), "String")
                TTDDoPermission.Text = FnChkDBNull(DRControlRow("DoPermission"), "String")
                TTDDemandDt.Text = FnChkDBNull(DRControlRow("DemandDt"), "String")
                ' The demand amount gets the same empty-to-0 default as PayAmt above.
                TTCDemandAmt.Text = FnChkDBNull(DRControlRow("DemandAmt"), "String")
                If TTCDemandAmt.Text = "" Then TTCDemandAmt.Text = 0
                TTDAmountAsonDt.Text = FnChkDBNull(DRControlRow("AmountAsonDt"), "String")
                TXTServiceDetl.Text = FnChkDBNull(DRControlRow("ServiceDetl"), "String")
                TTDPossessionDt.Text = FnChkDBNull(DRControlRow("PossessionDt"), "String")
                TXTAffixturDetls.Text = FnChkDBNull(DRControlRow("AffixturDetls"), "String")
                TTDPublicDt.Text = FnChkDBNull(DRControlRow("PublicDt"), "String")
                TXTPublicDetails.Text = FnChkDBNull(DRControlRow("PublicDetails"), "String")
                TTDSaleNtcDt.Text = FnChkDBNull(DRControlRow("SaleNtcDt"), "String")
                TTDInspectionDt.Text = FnChkDBNull(DRControlRow("InspectionDt"), "String")
                TTDDtofSale.Text = FnChkDBNull(DRControlRow("DtofSale"), "String")
                TXTAffixtureDetail.Text = FnChkDBNull(DRControlRow("AffixtureDetail"), "String")
                TXTSLConfirmationFVR.Text = FnChkDBNull(DRControlRow("SLConfirmationFVR"), "String")
                TTCHBPurchasAmt.Text = FnChkDBNull(DRControlRow("HBPurchasAmt"), "String")
                ' The purchase amount is defaulted to 0 in the same way when it comes back empty.
                If TTCHBPurchasAmt.Text = "" Then TTCHBPurchasAmt.Text = 0
                TTDSLCertfiDt.Text = FnChkDBNull(DRControlRow("SLCertfiDt"), "String")
                CBOWrittenoff.ClearSelection()
                ' Writtenoff uses the same dropdown rule; a value not in CBOWrittenoff's items
                ' stops the whole fill here.
                CBOWrittenoff.Items.FindByValue(FnChkDBNull(DRControlRow("Writtenoff"), "String")).Selected = True
                TTDDOWritten.Text = FnChkDBNull(DRControlRow("DOWritten"), "String")
                TXTWrittenAmt.Text = FnChkDBNull(DRControlRow("WrittenAmt"), "String")
                ' The written-off amount is defaulted to 0 when empty, like the other amount
                ' fields.
                If TXTWrittenAmt.Text = "" Then TXTWrittenAmt.Text = 0
                ' Legalcases, ClosureLoan, Withdrawal and PendingSarfaesi each repeat the
                ' clear-then-select step. Each stored value must exist in its own list, or the
                ' remaining controls below are left unset.
                CBOLegalcases.ClearSelection()
                CBOLegalcases.Items.FindByValue(FnChkDBNull(DRControlRow("Legalcases"), "String")).Selected = True
                CBOClosureLoan.ClearSelection()
                CBOClosureLoan.Items.FindByValue(FnChkDBNull(DRControlRow("ClosureLoan"), "String")).Selected = True
                CBOWithdrawal.ClearSelection()
                CBOWithdrawal.Items.FindByValue(FnChkDBNull(DRControlRow("Withdrawal"), "String")).Selected = True
                CBOPendingSarfaesi.ClearSelection()
                CBOPendingSarfaesi.Items.FindByValue(FnChkDBNull(DRControlRow("PendingSarfaesi"), "String")).Selected = True
                TXTStatus.Text = FnChkDBNull(DRControlRow("Status"), "String")
                ' The operating branch is kept in a hidden field, separate from the branch text
                ' boxes filled at the top.
                HDNOprBrID.Value = FnChkDBNull(DRControlRow("OprBrID"), "String")
                TTDPublicDt1.Text = FnChkDBNull(DRControlRow("PublicDt1"), "String")
                TXTPublicDetails1.Text = FnChkDBNull(DRControlRow("PublicDetails1"), "String")

            End With
            ' Releases only the local reference; the row itself stays in TBLCONTROL.
            DRControlRow = Nothing

            ' The same empty-table guard applies to TBLCONTROLDEF, so Rows(0) below is always
            ' present.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRD = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRD)
            End If
            DRControlDefRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            With DRControlDefRow

                ' The page-level settings from TBLCONTROLDEF go into hidden fields, whose values
                ' are posted back with the form.
                HDN_HDU_PK_ID.Value = FnChkDBNull(DRControlDefRow("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(DRControlDefRow("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(DRControlDefRow("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(DRControlDefRow("DisableAll"), "String")

            End With
            ' As above, only the local variable is cleared and the row stays in the table.
            DRControlDefRow = Nothing

            ' No values are read from TBLOMTASK here. The row is added only so that the table is
            ' not empty when the dataset reaches FnGetOMTaskGroup.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DROMT = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMT)
            End If

            ' Runs last, after every control is filled and all three tables have at least one row,
            ' and receives dsFlds as a whole.
            FnGetOMTaskGroup(dsFlds)

        Catch
            ' Throw with no argument rethrows the same exception and keeps its original stack
            ' trace for the caller.
            Throw
        End Try
    End Function

End Class
