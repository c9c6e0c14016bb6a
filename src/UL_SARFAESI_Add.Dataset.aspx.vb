' The page keeps its form state in one shared DataSet, dsFlds, named DETAIL, with three single-row
' tables: TBLCONTROL for business field values, TBLCONTROLDEF for hidden page settings, and
' TBLOMTASK for per-control instructions such as enable, visible and read-only. FnInitDataset
' builds that structure. FnAssignToDataset copies the current control values into row 0 of the
' tables and then passes the whole dataset to ProcClearOMTaskDS. FnDeleteValues first takes that
' snapshot, then adds a timestamp. It serializes the dataset to XML, sends it through
' objOMan.FnDeleteFrmDB, and loads the returned XML back into dsFlds before calling FnExecuteTask.
' The tables are looked up by name, so the table and column names here must match in every method
' that reads or writes them.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDateWeb
Imports TTDataAccess
Imports System.Web.Services
Imports System.Web.Services.Protocols

Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

#Region "DS related function"

    ''' <summary>
    ''' Replaces dsFlds with a fresh dataset holding one blank row in each of its three tables.
    ''' Calling it again throws away every value held so far, so it resets the page state rather
    ''' than adding to it.
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim dtrowTBLCONTROL As DataRow
            Dim dtrowTBLCONTROLDEF As DataRow
            Dim dtrowTBLOMTASK As DataRow
            Dim dtcolTBLCONTROL As DataColumnCollection
            Dim dtcolTBLCONTROLDEF As DataColumnCollection
            Dim dtcolTBLOMTASK As DataColumnCollection

            ' This assignment drops any earlier dsFlds, and anything still referencing the old
            ' object no longer sees the page state.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            ' Other methods find this table by the string "TBLCONTROL", so renaming it here means
            ' renaming every lookup as well.
            dsFlds.Tables.Add("TBLCONTROL")

            ' The row is added before any column exists. Each column added afterwards gives that
            ' row DBNull for the new field until FnAssignToDataset writes a value.
            dtrowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtrowTBLCONTROL)
            dtcolTBLCONTROL = dsFlds.Tables("TBLCONTROL").Columns
            With dtcolTBLCONTROL
                ' FnAssignToDataset writes these columns by name through DataRow.Item. Assigning
                ' to a name that is not added here throws ArgumentException at run time, so a new
                ' field needs both a column here and an assignment there.
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("OpNo", Type.GetType("System.String"))
                .Add("BoMno", Type.GetType("System.String"))
                .Add("sdwo", Type.GetType("System.String"))
                .Add("BroName", Type.GetType("System.String"))
                .Add("BoBusAdd", Type.GetType("System.String"))
                .Add("BoResAdd", Type.GetType("System.String"))
                .Add("HdnBusAdd", Type.GetType("System.String"))
                .Add("HdnBusAddRead", Type.GetType("System.String"))
                .Add("HdnResAdd", Type.GetType("System.String"))
                .Add("HdnResAddRead", Type.GetType("System.String"))
                ' Each grid uses four columns with a common prefix: grid XML, totals XML, deleted
                ' rows and a record count. FnAssignToDataset fills them together from the matching
                ' grid control.
                .Add("GrdCoBorrower_GrdXml", Type.GetType("System.String"))
                .Add("GrdCoBorrower_TotXml", Type.GetType("System.String"))
                .Add("GrdCoBorrower_DelRows", Type.GetType("System.String"))
                ' The GridRecCnt columns are the only Int32 columns in this table, and every other
                ' field is stored as text. A record count that cannot be converted to Int32 makes
                ' the assignment in FnAssignToDataset fail.
                .Add("GrdCoBorrower_GridRecCnt", Type.GetType("System.Int32"))
                .Add("CoName", Type.GetType("System.String"))
                .Add("mno4", Type.GetType("System.String"))
                .Add("CoSwdo", Type.GetType("System.String"))
                .Add("CoBusAdd", Type.GetType("System.String"))
                .Add("CoResAdd", Type.GetType("System.String"))
                .Add("Mortgagor_GrdXml", Type.GetType("System.String"))
                .Add("Mortgagor_TotXml", Type.GetType("System.String"))
                .Add("Mortgagor_DelRows", Type.GetType("System.String"))
                .Add("Mortgagor_GridRecCnt", Type.GetType("System.Int32"))
                .Add("MoName", Type.GetType("System.String"))
                .Add("MoMno", Type.GetType("System.String"))
                .Add("MoSwdo", Type.GetType("System.String"))
                .Add("MoBusAdd", Type.GetType("System.String"))
                .Add("MoResAdd", Type.GetType("System.String"))
                .Add("gurantor_GrdXml", Type.GetType("System.String"))
                .Add("gurantor_TotXml", Type.GetType("System.String"))
                .Add("gurantor_DelRows", Type.GetType("System.String"))
                .Add("gurantor_GridRecCnt", Type.GetType("System.Int32"))
                .Add("GoName", Type.GetType("System.String"))
                .Add("GoSwdo", Type.GetType("System.String"))
                .Add("GoMno", Type.GetType("System.String"))
                .Add("GoBusAdd", Type.GetType("System.String"))
                .Add("GoResAdd", Type.GetType("System.String"))
                .Add("PayOffice", Type.GetType("System.String"))
                .Add("Designation", Type.GetType("System.String"))
                .Add("Address", Type.GetType("System.String"))
                .Add("LSONo", Type.GetType("System.String"))
                .Add("Branch", Type.GetType("System.String"))
                ' Dates are kept as strings copied from the date controls' Text, so their format
                ' is whatever the control displays, not a DateTime value.
                .Add("Date", Type.GetType("System.String"))
                .Add("ROI", Type.GetType("System.String"))
                .Add("PrdName", Type.GetType("System.String"))
                .Add("PayAmt", Type.GetType("System.String"))
                .Add("GrdDisburseDetl_GrdXml", Type.GetType("System.String"))
                .Add("GrdDisburseDetl_TotXml", Type.GetType("System.String"))
                .Add("GrdDisburseDetl_DelRows", Type.GetType("System.String"))
                .Add("GrdDisburseDetl_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DoRelease", Type.GetType("System.String"))
                .Add("Amount", Type.GetType("System.String"))
                .Add("GrdDocument_GrdXml", Type.GetType("System.String"))
                .Add("GrdDocument_TotXml", Type.GetType("System.String"))
                .Add("GrdDocument_DelRows", Type.GetType("System.String"))
                .Add("GrdDocument_GridRecCnt", Type.GetType("System.Int32"))
                .Add("Document_GrdXml", Type.GetType("System.String"))
                .Add("Document_TotXml", Type.GetType("System.String"))
                .Add("Document_DelRows", Type.GetType("System.String"))
                .Add("Document_GridRecCnt", Type.GetType("System.Int32"))
                .Add("Document", Type.GetType("System.String"))
                .Add("DocDate", Type.GetType("System.String"))
                .Add("GrdMortDetl_GrdXml", Type.GetType("System.String"))
                .Add("GrdMortDetl_TotXml", Type.GetType("System.String"))
                .Add("GrdMortDetl_DelRows", Type.GetType("System.String"))
                .Add("GrdMortDetl_GridRecCnt", Type.GetType("System.Int32"))
                .Add("MortType", Type.GetType("System.String"))
                .Add("MorDate", Type.GetType("System.String"))
                .Add("GrdPropertyDetl_GrdXml", Type.GetType("System.String"))
                .Add("GrdPropertyDetl_TotXml", Type.GetType("System.String"))
                .Add("GrdPropertyDetl_DelRows", Type.GetType("System.String"))
                .Add("GrdPropertyDetl_GridRecCnt", Type.GetType("System.Int32"))
                .Add("Immovable", Type.GetType("System.String"))
                .Add("SNo", Type.GetType("System.String"))
                .Add("Street", Type.GetType("System.String"))
                .Add("SRO", Type.GetType("System.String"))
                .Add("Area", Type.GetType("System.String"))
                .Add("Taluk", Type.GetType("System.String"))
                .Add("Extent", Type.GetType("System.String"))
                .Add("Measure", Type.GetType("System.String"))
                .Add("Boundaries", Type.GetType("System.String"))
                .Add("Movable", Type.GetType("System.String"))
                .Add("DemandNotice", Type.GetType("System.String"))
                .Add("AckDetails", Type.GetType("System.String"))
                .Add("RegNotice", Type.GetType("System.String"))
                .Add("AckDetails2", Type.GetType("System.String"))
                .Add("Foreclor", Type.GetType("System.String"))
                .Add("AckDetails3", Type.GetType("System.String"))
                .Add("ForeclosExp", Type.GetType("System.String"))
                .Add("DoPermission", Type.GetType("System.String"))
                .Add("DemandDt", Type.GetType("System.String"))
                ' DemandAmt is a String column even though FnAssignToDataset fills it from a
                ' numeric property, so the number is stored in its string form.
                .Add("DemandAmt", Type.GetType("System.String"))
                .Add("AmountAsonDt", Type.GetType("System.String"))
                .Add("ServiceDetl", Type.GetType("System.String"))
                .Add("PossessionDt", Type.GetType("System.String"))
                .Add("AffixturDetls", Type.GetType("System.String"))
                .Add("PublicDt", Type.GetType("System.String"))
                .Add("PublicDetails", Type.GetType("System.String"))
                .Add("SaleNtcDt", Type.GetType("System.String"))
                .Add("InspectionDt", Type.GetType("System.String"))
                .Add("DtofSale", Type.GetType("System.String"))
                .Add("AffixtureDetail", Type.GetType("System.String"))
                .Add("SLConfirmationFVR", Type.GetType("System.String"))
                .Add("HBPurchasAmt", Type.GetType("System.String"))
                .Add("SLCertfiDt", Type.GetType("System.String"))
                .Add("Writtenoff", Type.GetType("System.String"))
                .Add("DOWritten", Type.GetType("System.String"))
                .Add("WrittenAmt", Type.GetType("System.String"))
                .Add("Legalcases", Type.GetType("System.String"))
                .Add("ClosureLoan", Type.GetType("System.String"))
                .Add("Withdrawal", Type.GetType("System.String"))
                .Add("PendingSarfaesi", Type.GetType("System.String"))
                .Add("Status", Type.GetType("System.String"))
                .Add("OprBrID", Type.GetType("System.String"))
                .Add("PublicDt1", Type.GetType("System.String"))
                .Add("PublicDetails1", Type.GetType("System.String"))
            End With

            ' This table holds page-level values taken from hidden fields, not business data: a
            ' key, a URL and two flags.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtrowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrowTBLCONTROLDEF)
            dtcolTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtcolTBLCONTROLDEF
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' Columns here describe an action on a control, identified by CTLID. FnAssignToDataset
            ' writes no values to this table and only makes sure a row exists.
            dsFlds.Tables.Add("TBLOMTASK")
            dtrowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtrowTBLOMTASK)
            dtcolTBLOMTASK = dsFlds.Tables("TBLOMTASK").Columns
            With dtcolTBLOMTASK
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace, so the caller sees
            ' the original failure. The Try block adds no handling of its own.
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Copies every visible and hidden control value into row 0 of TBLCONTROL and TBLCONTROLDEF.
    ''' The tables must already exist: a name lookup that finds no table returns Nothing, and the
    ''' .Rows access below would then throw. If a table holds more than one row, only the first is
    ''' updated.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim drowTBLCONTROL As DataRow
            Dim drowTBLCONTROLDEF As DataRow
            Dim drowTBLOMTASK As DataRow
            ' If the table has been emptied, for example by Clear or by loading data with no rows,
            ' Rows(0) below would throw IndexOutOfRangeException. This guard adds a blank row
            ' first so the copy always has a target.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("OpNo") = TXTOpNo.Text.ToString
                .Item("BoMno") = TXTBoMno.Text.ToString
                .Item("sdwo") = TXTsdwo.Text.ToString
                .Item("BroName") = TXTBroName.Text.ToString
                ' The borrower address columns take the hidden field values, not a text box. As a
                ' result, BoBusAdd and HdnBusAdd always receive the same string, and so do
                ' BoResAdd and HdnResAdd.
                .Item("BoBusAdd") = HDNHdnBusAdd.Value.ToString
                .Item("BoResAdd") = HDNHdnResAdd.Value.ToString
                .Item("HdnBusAdd") = HDNHdnBusAdd.Value.ToString
                .Item("HdnBusAddRead") = HDNHdnBusAddRead.Value.ToString
                .Item("HdnResAdd") = HDNHdnResAdd.Value.ToString
                .Item("HdnResAddRead") = HDNHdnResAddRead.Value.ToString
                ' Each grid control supplies its own serialized state. Reading all four getters
                ' one after another keeps the XML, totals, deleted rows and count from the same
                ' moment.
                .Item("GrdCoBorrower_GrdXml") = GRDGrdCoBorrower.GetGridXml
                .Item("GrdCoBorrower_TotXml") = GRDGrdCoBorrower.GetTotXml
                .Item("GrdCoBorrower_DelRows") = GRDGrdCoBorrower.GetDelRows
                .Item("GrdCoBorrower_GridRecCnt") = GRDGrdCoBorrower.GetRecCnt
                .Item("CoName") = TXTCoName.Text.ToString
                .Item("mno4") = TXTmno4.Text.ToString
                .Item("CoSwdo") = TXTCoSwdo.Text.ToString
                .Item("CoBusAdd") = TXTCoBusAdd.Text.ToString
                .Item("CoResAdd") = TXTCoResAdd.Text.ToString
                .Item("Mortgagor_GrdXml") = GRDMortgagor.GetGridXml
                .Item("Mortgagor_TotXml") = GRDMortgagor.GetTotXml
                .Item("Mortgagor_DelRows") = GRDMortgagor.GetDelRows
                .Item("Mortgagor_GridRecCnt") = GRDMortgagor.GetRecCnt
                .Item("MoName") = TXTMoName.Text.ToString
                .Item("MoMno") = TXTMoMno.Text.ToString
                .Item("MoSwdo") = TXTMoSwdo.Text.ToString
                .Item("MoBusAdd") = TXTMoBusAdd.Text.ToString
                .Item("MoResAdd") = TXTMoResAdd.Text.ToString
                .Item("gurantor_GrdXml") = GRDgurantor.GetGridXml
                .Item("gurantor_TotXml") = GRDgurantor.GetTotXml
                .Item("gurantor_DelRows") = GRDgurantor.GetDelRows
                .Item("gurantor_GridRecCnt") = GRDgurantor.GetRecCnt
                .Item("GoName") = TXTGoName.Text.ToString
                .Item("GoSwdo") = TXTGoSwdo.Text.ToString
                .Item("GoMno") = TXTGoMno.Text.ToString
                .Item("GoBusAdd") = TXTGoBusAdd.Text.ToString
                .Item("GoResAdd") = TXTGoResAdd.Text.ToString
                .Item("PayOffice") = TXTPayOffice.Text.ToString
                .Item("Designation") = TXTDesignation.Text.ToString
                .Item("Address") = TXTAddress.Text.ToString
                .Item("LSONo") = TXTLSONo.Text.ToString
                .Item("Branch") = TXTBranch.Text.ToString
                .Item("Date") = TTDDate.Text.ToString
                .Item("ROI") = TXTROI.Text.ToString
                .Item("PrdName") = TXTPrdName.Text.ToString
                .Item("PayAmt") = TXTPayAmt.Text.ToString
                .Item("GrdDisburseDetl_GrdXml") = GRDGrdDisburseDetl.GetGridXml
                .Item("GrdDisburseDetl_TotXml") = GRDGrdDisburseDetl.GetTotXml
                .Item("GrdDisburseDetl_DelRows") = GRDGrdDisburseDetl.GetDelRows
                .Item("GrdDisburseDetl_GridRecCnt") = GRDGrdDisburseDetl.GetRecCnt
                .Item("DoRelease") = TTDDoRelease.Text.ToString
                .Item("Amount") = TXTAmount.Text.ToString
                .Item("GrdDocument_GrdXml") = GRDGrdDocument.GetGridXml
                .Item("GrdDocument_TotXml") = GRDGrdDocument.GetTotXml
                .Item("GrdDocument_DelRows") = GRDGrdDocument.GetDelRows
                .Item("GrdDocument_GridRecCnt") = GRDGrdDocument.GetRecCnt
                ' For a ListControl, SelectedItem is Nothing when the list has no items, and this
                ' line would then throw NullReferenceException. The same applies to the other CBO
                ' fields below.
                .Item("Document") = CBODocument.SelectedItem.Value.ToString
                .Item("DocDate") = TTDDocDate.Text.ToString
                .Item("GrdMortDetl_GrdXml") = GRDGrdMortDetl.GetGridXml
                .Item("GrdMortDetl_TotXml") = GRDGrdMortDetl.GetTotXml
                .Item("GrdMortDetl_DelRows") = GRDGrdMortDetl.GetDelRows
                .Item("GrdMortDetl_GridRecCnt") = GRDGrdMortDetl.GetRecCnt
                .Item("MortType") = TXTMortType.Text.ToString
                .Item("MorDate") = TTDMorDate.Text.ToString
                .Item("GrdPropertyDetl_GrdXml") = GRDGrdPropertyDetl.GetGridXml
                .Item("GrdPropertyDetl_TotXml") = GRDGrdPropertyDetl.GetTotXml
                .Item("GrdPropertyDetl_DelRows") = GRDGrdPropertyDetl.GetDelRows
                .Item("GrdPropertyDetl_GridRecCnt") = GRDGrdPropertyDetl.GetRecCnt
                .Item("Immovable") = CBOImmovable.SelectedItem.Value.ToString
                .Item("SNo") = TXTSNo.Text.ToString
                .Item("Street") = TXTStreet.Text.ToString
                .Item("SRO") = TXTSRO.Text.ToString
                .Item("Area") = TXTArea.Text.ToString
                .Item("Taluk") = TXTTaluk.Text.ToString
                .Item("Extent") = TXTExtent.Text.ToString
                .Item("Measure") = TXTMeasure.Text.ToString
                .Item("Boundaries") = TXTBoundaries.Text.ToString
                .Item("Movable") = TXTMovable.Text.ToString
                .Item("DemandNotice") = TXTDemandNotice.Text.ToString
                .Item("AckDetails") = TXTAckDetails.Text.ToString
                .Item("RegNotice") = TXTRegNotice.Text.ToString
                .Item("AckDetails2") = TXTAckDetails2.Text.ToString
                .Item("Foreclor") = TXTForeclor.Text.ToString
                .Item("AckDetails3") = TXTAckDetails3.Text.ToString
                .Item("ForeclosExp") = TTDForeclosExpDt.Text.ToString
                .Item("DoPermission") = TTDDoPermission.Text.ToString
                .Item("DemandDt") = TTDDemandDt.Text.ToString
                ' NumericValue is converted to text when stored in this String column.
                ' HBPurchasAmt below takes the control's Text directly, so the two amount fields
                ' may be formatted differently.
                .Item("DemandAmt") = TTCDemandAmt.NumericValue
                .Item("AmountAsonDt") = TTDAmountAsonDt.Text.ToString
                .Item("ServiceDetl") = TXTServiceDetl.Text.ToString
                .Item("PossessionDt") = TTDPossessionDt.Text.ToString
                .Item("AffixturDetls") = TXTAffixturDetls.Text.ToString
                .Item("PublicDt") = TTDPublicDt.Text.ToString
                .Item("PublicDetails") = TXTPublicDetails.Text.ToString
                .Item("SaleNtcDt") = TTDSaleNtcDt.Text.ToString
                .Item("InspectionDt") = TTDInspectionDt.Text.ToString
                .Item("DtofSale") = TTDDtofSale.Text.ToString
                .Item("AffixtureDetail") = TXTAffixtureDetail.Text.ToString
                .Item("SLConfirmationFVR") = TXTSLConfirmationFVR.Text.ToString
                .Item("HBPurchasAmt") = TTCHBPurchasAmt.Text.ToString
                .Item("SLCertfiDt") = TTDSLCertfiDt.Text.ToString
                .Item("Writtenoff") = CBOWrittenoff.SelectedItem.Value.ToString
                .Item("DOWritten") = TTDDOWritten.Text.ToString
                .Item("WrittenAmt") = TXTWrittenAmt.Text.ToString
                .Item("Legalcases") = CBOLegalcases.SelectedItem.Value.ToString
                .Item("ClosureLoan") = CBOClosureLoan.SelectedItem.Value.ToString
                .Item("Withdrawal") = CBOWithdrawal.SelectedItem.Value.ToString
                .Item("PendingSarfaesi") = CBOPendingSarfaesi.SelectedItem.Value.ToString
                .Item("Status") = TXTStatus.Text.ToString
                .Item("OprBrID") = HDNOprBrID.Value.ToString
                .Item("PublicDt1") = TTDPublicDt1.Text.ToString
                .Item("PublicDetails1") = TXTPublicDetails1.Text.ToString
            End With

            ' Same empty-table guard as for TBLCONTROL, so the Rows(0) write below cannot fail on
            ' a cleared table.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            ' TBLOMTASK receives no values here. This only guarantees the table has a row when the
            ' whole dataset is passed to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowTBLOMTASK)
            End If


            ' Called after all control values have been copied, with the same dsFlds instance, so
            ' any changes it makes act on the finished snapshot.
            ProcClearOMTaskDS(dsFlds)

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Returns element 0 of the array that FnDeleteFrmDB produces. Before returning, it reloads
    ''' dsFlds from element 1 of that array and runs FnExecuteTask, so the page state afterwards
    ''' reflects the response, not the form.
    ''' </summary>
    Function FnDeleteValues() As String
        Dim strRetMsg() As String

        Try
            ' Refreshes dsFlds from the controls, so the delete request carries what is on screen
            ' now rather than whatever the dataset held from an earlier step.
            FnAssignToDataset()
            ' The stamp is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString. Now.Date has its time set to midnight, so only the date part
            ' comes from the format. For a time of 14:05:09.1234567, the string ends in "
            ' 14:05:09.1234567", because TimeSpan.ToString includes seven fractional digits when a
            ' fraction is present.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FuncSetXMLString turns ColnEntVar and dsFlds into one XML string, which is the only
            ' payload passed to FnDeleteFrmDB along with blnAllowOverride. The reply is indexed at
            ' 0 and 1, so an array with fewer than two elements throws IndexOutOfRangeException on
            ' the next line.
            strRetMsg = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Parses the reply's XML back into dsFlds and writes into StrRtnErrMsg and
            ' StrDetXmlSchema. This overwrites the snapshot taken at the start of the method, so
            ' later steps see the response data.
            objXmlMsg.FuncGetXMLString(strRetMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            ' Assigning to the function name sets the return value without leaving the function.
            ' If FnExecuteTask then throws, the exception propagates and this message is never
            ' returned.
            FnDeleteValues = strRetMsg(0)
            ' Runs only after dsFlds has been reloaded from the response, so it works on the
            ' returned state rather than on the values sent.
            Call FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
