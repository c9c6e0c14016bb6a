' Builds and fills the in-memory DataSet that carries the arbitration entry form's values.
' FnInitDataset replaces dsFlds with a dataset holding three tables, each with one row: TBLCONTROL
' for the entry fields, TBLCONTROLDEF for page-level hidden values, and TBLOMTASK for per-control
' flags. FnAssignToDataset later copies the current control values into row 0 of the first two
' tables, makes sure TBLOMTASK has a row, and then passes the whole dataset to ProcClearOMTaskDS.
' Both methods share dsFlds, so the tables must exist before FnAssignToDataset runs, and the
' column names used in the two methods must match exactly.
Imports System.Web.UI.WebControls
Imports TTDateWeb

Partial Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

#Region "UserDefinedHeader's"
    'Please place user defined functions and subs in this region 


    'This Function will initialise the dataset. Add columns
    Function FnInitDataset()
        ' Assigning a new DataSet drops anything an earlier dsFlds held. The function returns
        ' Nothing, and its only result is the state it leaves in dsFlds, which FnAssignToDataset
        ' relies on.
        Try

            'Create a new DataSet
            dsFlds = New DataSet
            ' DataSetName becomes the root element name whenever the dataset is written out as
            ' XML, so DETAIL is what appears at the top of that XML.
            dsFlds.DataSetName = "DETAIL"
            'Create a Table
            dsFlds.Tables.Add("TBLCONTROL")
            ' The row is added before any column exists. When the columns are added below, this
            ' existing row gets DBNull for each one, because no DefaultValue is set. Until
            ' FnAssignToDataset runs, every field in row 0 is therefore DBNull rather than an
            ' empty string.
            Dim WTR As DataRow
            WTR = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(WTR)

            ' WTC is the table's live column collection, so each Add inside the With block changes
            ' TBLCONTROL directly and also extends the row created above.
            Dim WTC As DataColumnCollection
            WTC = dsFlds.Tables("TBLCONTROL").Columns
            With WTC
                ' There are 125 columns in total. All of them are String except the seven
                ' GridRecCnt columns, which are Int32. These names are the keys FnAssignToDataset
                ' writes to, so renaming a column in only one of the two methods makes the
                ' DataRow.Item setter throw ArgumentException for the missing name.
                .Add("opno", Type.GetType("System.String"))
                .Add("loanno", Type.GetType("System.String"))
                .Add("borrowername", Type.GetType("System.String"))
                .Add("mno1", Type.GetType("System.String"))
                .Add("sdwo1", Type.GetType("System.String"))
                .Add("businessaddress", Type.GetType("System.String"))
                .Add("residenceaddress1", Type.GetType("System.String"))
                .Add("OprBrID", Type.GetType("System.String"))
                ' Each entry grid gets a block of four columns: GrdXml, TotXml, DelRows and
                ' GridRecCnt. Seven grids follow this pattern (coborrowername, mortgagorname,
                ' gurantorname, disbursementdetails, documentslist, mortgagedetails and
                ' propertydetails), so 28 of the 125 columns come in these blocks.
                .Add("coborrowername_GrdXml", Type.GetType("System.String"))
                .Add("coborrowername_TotXml", Type.GetType("System.String"))
                .Add("coborrowername_DelRows", Type.GetType("System.String"))
                ' Only the record-count column of each grid block is typed Int32. The value from
                ' GetRecCnt is converted to Int32 when it is stored, and a value that cannot be
                ' converted makes that assignment throw.
                .Add("coborrowername_GridRecCnt", Type.GetType("System.Int32"))
                .Add("mno2", Type.GetType("System.String"))
                .Add("sdwo2", Type.GetType("System.String"))
                .Add("businessaddress2", Type.GetType("System.String"))
                .Add("residenceaddress2", Type.GetType("System.String"))
                .Add("mortgagorname_GrdXml", Type.GetType("System.String"))
                .Add("mortgagorname_TotXml", Type.GetType("System.String"))
                .Add("mortgagorname_DelRows", Type.GetType("System.String"))
                .Add("mortgagorname_GridRecCnt", Type.GetType("System.Int32"))
                .Add("mno3", Type.GetType("System.String"))
                .Add("sdwo3", Type.GetType("System.String"))
                .Add("businessaddress3", Type.GetType("System.String"))
                .Add("residenceaddress3", Type.GetType("System.String"))
                .Add("gurantorname_GrdXml", Type.GetType("System.String"))
                .Add("gurantorname_TotXml", Type.GetType("System.String"))
                .Add("gurantorname_DelRows", Type.GetType("System.String"))
                .Add("gurantorname_GridRecCnt", Type.GetType("System.Int32"))
                .Add("mno4", Type.GetType("System.String"))
                .Add("sdwo4", Type.GetType("System.String"))
                .Add("businessaddress4", Type.GetType("System.String"))
                .Add("residenceaddress4", Type.GetType("System.String"))
                .Add("paydrawingoffice", Type.GetType("System.String"))
                .Add("designation", Type.GetType("System.String"))
                .Add("address", Type.GetType("System.String"))
                .Add("lsono", Type.GetType("System.String"))
                .Add("branch", Type.GetType("System.String"))
                ' Date-like columns such as date are declared as String. Filling the dataset
                ' therefore never parses or checks a date; the control's text is stored exactly as
                ' entered.
                .Add("date", Type.GetType("System.String"))
                .Add("roi", Type.GetType("System.String"))
                .Add("productname", Type.GetType("System.String"))
                .Add("amount", Type.GetType("System.String"))
                .Add("disbursementdetails_GrdXml", Type.GetType("System.String"))
                .Add("disbursementdetails_TotXml", Type.GetType("System.String"))
                .Add("disbursementdetails_DelRows", Type.GetType("System.String"))
                .Add("disbursementdetails_GridRecCnt", Type.GetType("System.Int32"))
                .Add("dateofrelease1", Type.GetType("System.String"))
                .Add("amount1", Type.GetType("System.String"))
                .Add("documentslist_GrdXml", Type.GetType("System.String"))
                .Add("documentslist_TotXml", Type.GetType("System.String"))
                .Add("documentslist_DelRows", Type.GetType("System.String"))
                .Add("documentslist_GridRecCnt", Type.GetType("System.Int32"))
                .Add("document", Type.GetType("System.String"))
                .Add("dateofdoc", Type.GetType("System.String"))
                .Add("mortgagedetails_GrdXml", Type.GetType("System.String"))
                .Add("mortgagedetails_TotXml", Type.GetType("System.String"))
                .Add("mortgagedetails_DelRows", Type.GetType("System.String"))
                .Add("mortgagedetails_GridRecCnt", Type.GetType("System.Int32"))
                .Add("mortgagetype", Type.GetType("System.String"))
                .Add("mortgagedate", Type.GetType("System.String"))
                .Add("propertydetails_GrdXml", Type.GetType("System.String"))
                .Add("propertydetails_TotXml", Type.GetType("System.String"))
                .Add("propertydetails_DelRows", Type.GetType("System.String"))
                .Add("propertydetails_GridRecCnt", Type.GetType("System.Int32"))
                .Add("immovable", Type.GetType("System.String"))
                .Add("snodno", Type.GetType("System.String"))
                .Add("street", Type.GetType("System.String"))
                .Add("sro", Type.GetType("System.String"))
                .Add("road", Type.GetType("System.String"))
                .Add("area", Type.GetType("System.String"))
                .Add("taluk", Type.GetType("System.String"))
                .Add("extent", Type.GetType("System.String"))
                .Add("measur", Type.GetType("System.String"))
                .Add("boundaries", Type.GetType("System.String"))
                .Add("movable", Type.GetType("System.String"))
                .Add("demandnotice11", Type.GetType("System.String"))
                .Add("ackdetails11", Type.GetType("System.String"))
                .Add("registerednotice12", Type.GetType("System.String"))
                .Add("ackdetails12", Type.GetType("System.String"))
                .Add("foreclosure13", Type.GetType("System.String"))
                .Add("ackdetails13", Type.GetType("System.String"))
                .Add("foreclosure", Type.GetType("System.String"))
                .Add("dateofpermission", Type.GetType("System.String"))
                .Add("fillingdate", Type.GetType("System.String"))
                .Add("statement", Type.GetType("System.String"))
                .Add("amount12", Type.GetType("System.String"))
                .Add("hearingdate", Type.GetType("System.String"))
                .Add("feedbackreport", Type.GetType("System.String"))
                .Add("abjno", Type.GetType("System.String"))
                .Add("abjdate", Type.GetType("System.String"))
                .Add("abjdetails", Type.GetType("System.String"))
                .Add("abjorderdate", Type.GetType("System.String"))
                .Add("abjamount", Type.GetType("System.String"))
                .Add("mpno", Type.GetType("System.String"))
                .Add("mpdate", Type.GetType("System.String"))
                .Add("mpdetails", Type.GetType("System.String"))
                .Add("orderdate", Type.GetType("System.String"))
                .Add("awarddate", Type.GetType("System.String"))
                .Add("awardamount", Type.GetType("System.String"))
                .Add("roi1", Type.GetType("System.String"))
                .Add("epno", Type.GetType("System.String"))
                .Add("epdate", Type.GetType("System.String"))
                .Add("epamount", Type.GetType("System.String"))
                .Add("asondate", Type.GetType("System.String"))
                .Add("roi2", Type.GetType("System.String"))
                .Add("writtenoff", Type.GetType("System.String"))
                .Add("dateofwrittenoff", Type.GetType("System.String"))
                .Add("writtenoffamount", Type.GetType("System.String"))
                .Add("dateofd2notice", Type.GetType("System.String"))
                .Add("dateofd6notice", Type.GetType("System.String"))
                .Add("dateofd7notice", Type.GetType("System.String"))
                .Add("dateofd8notice", Type.GetType("System.String"))
                .Add("dateofd9notice", Type.GetType("System.String"))
                .Add("d9propertydetails", Type.GetType("System.String"))
                .Add("dateofd10notice", Type.GetType("System.String"))
                .Add("publicationdate", Type.GetType("System.String"))
                .Add("publicationparticulars", Type.GetType("System.String"))
                .Add("saledate", Type.GetType("System.String"))
                .Add("saleconfirmation", Type.GetType("System.String"))
                .Add("highestbid", Type.GetType("System.String"))
                .Add("salecertificatedate", Type.GetType("System.String"))
                .Add("legalcasespending", Type.GetType("System.String"))
                .Add("closureofloanac", Type.GetType("System.String"))
                .Add("withdrawl", Type.GetType("System.String"))
                .Add("sarfaesi", Type.GetType("System.String"))
                .Add("status", Type.GetType("System.String"))
            End With

            'Create a Table
            dsFlds.Tables.Add("TBLCONTROLDEF")
            ' TBLCONTROLDEF follows the same pattern of adding the row before the columns, so its
            ' single row starts with DBNull in all four columns.
            Dim WTRDEF As DataRow
            WTRDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(WTRDEF)

            Dim WTCDEF As DataColumnCollection
            WTCDEF = dsFlds.Tables("TBLCONTROLDEF").Columns
            With WTCDEF
                ' These four columns hold page-level values taken from hidden fields, not user
                ' entry fields. FnAssignToDataset writes all four into row 0.
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            'Add the table used for the omtask and nontask controls
            dsFlds.Tables.Add("TBLOMTASK")
            ' TBLOMTASK also starts with exactly one row. It is added before the columns, so every
            ' column in that row starts as DBNull.
            Dim WTR2 As DataRow
            WTR2 = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(WTR2)

            'WTC2 is the collection of the column in the table
            Dim WTC2 As DataColumnCollection
            WTC2 = dsFlds.Tables("TBLOMTASK").Columns
            With WTC2
                ' These seven String columns are keyed by CTLID and carry flag columns. Neither
                ' method shown here writes to them; they are only set up so ProcClearOMTaskDS can
                ' work on the table.
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace, so the
            ' caller sees the failure exactly as it was raised. Note that dsFlds has already been
            ' assigned at that point, so a failure partway through leaves a partly built dataset
            ' in place.
            Throw
        End Try
    End Function

    'This Function Assign the values to be passed to the BO	
    Function FnAssignToDataset()
        ' This method needs dsFlds to already contain all three tables. If a table is missing,
        ' dsFlds.Tables(name) returns Nothing and the next .Rows access throws. The function
        ' returns Nothing; its result is the values it writes into row 0 of each table.
        Try

            'Assign the fields to the dataset
            '1. TBLCONTROL
            '	This table is used to store the values of the entry fields
            ' - One record will be stored in the table
            '2. TBLCONTROLDEF	 
            ' - One record will be stored in the table
            '3. TBLOMTASK

            '-------------------------------
            'Start of filling dataset TBLCONTROL
            Dim WTR As DataRow
            ' This guard makes Rows(0) safe to use. After FnInitDataset the count is 1, so the
            ' branch is skipped. If the rows had been cleared (count 0), one new row is added
            ' first. Only row 0 is ever written, so any extra rows keep their old values.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                'First record for the table
                WTR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(WTR)
            End If
            'Writing the record in the table with the fields. 
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' Every call overwrites each column, so the row always reflects the current
                ' controls. An empty text box stores an empty string, which replaces the DBNull
                ' left by FnInitDataset.
                .Item("opno") = CType(TXTopno, TextBox).Text.ToString
                .Item("loanno") = CType(TXTloanno, TextBox).Text.ToString
                .Item("borrowername") = CType(TXTborrowername, TextBox).Text.ToString
                .Item("mno1") = CType(TXTmno1, TextBox).Text.ToString
                .Item("sdwo1") = CType(TXTsdwo1, TextBox).Text.ToString
                ' The address columns come from the Value of hidden fields, not from a visible
                ' control. They hold whatever was posted in those hidden fields, and if nothing
                ' set them they store an empty string.
                .Item("businessaddress") = HDNhdnbusiness1.Value.ToString
                .Item("residenceaddress1") = HDNhdnresidence1.Value.ToString
                .Item("OprBrID") = HDNOprBrID.Value.ToString
                ' All four grid columns are read from the same EntryGrid. GetGridXml, GetTotXml
                ' and GetDelRows go into String columns, and GetRecCnt goes into the Int32 column.
                ' The same four calls repeat for each of the seven grids, and each set must stay
                ' paired with the column block of the same prefix in FnInitDataset.
                .Item("coborrowername_GrdXml") = CType(GRDcoborrowername, AdvanceGrid.EntryGrid).GetGridXml
                .Item("coborrowername_TotXml") = CType(GRDcoborrowername, AdvanceGrid.EntryGrid).GetTotXml
                .Item("coborrowername_DelRows") = CType(GRDcoborrowername, AdvanceGrid.EntryGrid).GetDelRows
                .Item("coborrowername_GridRecCnt") = CType(GRDcoborrowername, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("mno2") = CType(TXTmno2, TextBox).Text.ToString
                .Item("sdwo2") = CType(TXTsdwo2, TextBox).Text.ToString
                .Item("businessaddress2") = HDNhdnbusinessaddress2.Value.ToString
                .Item("residenceaddress2") = HDNhdnresidenceaddress2.Value.ToString
                .Item("mortgagorname_GrdXml") = CType(GRDmortgagorname, AdvanceGrid.EntryGrid).GetGridXml
                .Item("mortgagorname_TotXml") = CType(GRDmortgagorname, AdvanceGrid.EntryGrid).GetTotXml
                .Item("mortgagorname_DelRows") = CType(GRDmortgagorname, AdvanceGrid.EntryGrid).GetDelRows
                .Item("mortgagorname_GridRecCnt") = CType(GRDmortgagorname, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("mno3") = CType(TXTmno3, TextBox).Text.ToString
                .Item("sdwo3") = CType(TXTsdwo3, TextBox).Text.ToString
                .Item("businessaddress3") = HDNhdnbusinessaddress3.Value.ToString
                .Item("residenceaddress3") = HDNhdnresidenceaddress3.Value.ToString
                .Item("gurantorname_GrdXml") = CType(GRDgurantorname, AdvanceGrid.EntryGrid).GetGridXml
                .Item("gurantorname_TotXml") = CType(GRDgurantorname, AdvanceGrid.EntryGrid).GetTotXml
                .Item("gurantorname_DelRows") = CType(GRDgurantorname, AdvanceGrid.EntryGrid).GetDelRows
                .Item("gurantorname_GridRecCnt") = CType(GRDgurantorname, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("mno4") = CType(TXTmno4, TextBox).Text.ToString
                .Item("sdwo4") = CType(TXTsdwo4, TextBox).Text.ToString
                .Item("businessaddress4") = HDNhdnbusinessaddress4.Value.ToString
                .Item("residenceaddress4") = HDNhdnresidenceaddress4.Value.ToString
                .Item("paydrawingoffice") = CType(TXTpaydrawingoffice, TextBox).Text.ToString
                .Item("designation") = CType(TXTdesignation, TextBox).Text.ToString
                ' Multiline fields pass through objEncoder.Encode before they are stored, so these
                ' columns hold the encoder's output. Single-line text boxes and date controls are
                ' stored unchanged. Anyone reading the dataset will find encoded text in the
                ' multiline columns and raw text everywhere else.
                .Item("address") = objEncoder.Encode(CType(MULaddress, multiline).Text.ToString)
                .Item("lsono") = CType(TXTlsono, TextBox).Text.ToString
                .Item("branch") = CType(TXTbranch, TextBox).Text.ToString
                ' Date controls supply their Text as a plain string, and the target column is a
                ' String. A blank or malformed date is therefore stored as typed, without any
                ' parsing.
                .Item("date") = CType(TTDdate, TTDateControl).Text.ToString
                .Item("roi") = CType(TXTroi, TextBox).Text.ToString
                .Item("productname") = CType(TXTproductname, TextBox).Text.ToString
                .Item("amount") = CType(TXTamount, TextBox).Text.ToString
                .Item("disbursementdetails_GrdXml") = CType(GRDdisbursementdetails, AdvanceGrid.EntryGrid).GetGridXml
                .Item("disbursementdetails_TotXml") = CType(GRDdisbursementdetails, AdvanceGrid.EntryGrid).GetTotXml
                .Item("disbursementdetails_DelRows") = CType(GRDdisbursementdetails, AdvanceGrid.EntryGrid).GetDelRows
                .Item("disbursementdetails_GridRecCnt") = CType(GRDdisbursementdetails, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("dateofrelease1") = CType(TTDdateofrelease1, TTDateControl).Text.ToString
                .Item("amount1") = CType(TXTamount1, TextBox).Text.ToString
                .Item("documentslist_GrdXml") = CType(GRDdocumentslist, AdvanceGrid.EntryGrid).GetGridXml
                .Item("documentslist_TotXml") = CType(GRDdocumentslist, AdvanceGrid.EntryGrid).GetTotXml
                .Item("documentslist_DelRows") = CType(GRDdocumentslist, AdvanceGrid.EntryGrid).GetDelRows
                .Item("documentslist_GridRecCnt") = CType(GRDdocumentslist, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("document") = CType(TXTdocument, TextBox).Text.ToString
                .Item("dateofdoc") = CType(TTDdateofdoc, TTDateControl).Text.ToString
                .Item("mortgagedetails_GrdXml") = CType(GRDmortgagedetails, AdvanceGrid.EntryGrid).GetGridXml
                .Item("mortgagedetails_TotXml") = CType(GRDmortgagedetails, AdvanceGrid.EntryGrid).GetTotXml
                .Item("mortgagedetails_DelRows") = CType(GRDmortgagedetails, AdvanceGrid.EntryGrid).GetDelRows
                .Item("mortgagedetails_GridRecCnt") = CType(GRDmortgagedetails, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("mortgagetype") = CType(TXTmortgagetype, TextBox).Text.ToString
                .Item("mortgagedate") = CType(TTDmortgagedate, TTDateControl).Text.ToString
                .Item("propertydetails_GrdXml") = CType(GRDpropertydetails, AdvanceGrid.EntryGrid).GetGridXml
                .Item("propertydetails_TotXml") = CType(GRDpropertydetails, AdvanceGrid.EntryGrid).GetTotXml
                .Item("propertydetails_DelRows") = CType(GRDpropertydetails, AdvanceGrid.EntryGrid).GetDelRows
                .Item("propertydetails_GridRecCnt") = CType(GRDpropertydetails, AdvanceGrid.EntryGrid).GetRecCnt
                .Item("immovable") = CType(TXTimmovable, TextBox).Text.ToString
                .Item("snodno") = CType(TXTsnodno, TextBox).Text.ToString
                .Item("street") = CType(TXTstreet, TextBox).Text.ToString
                .Item("sro") = CType(TXTsro, TextBox).Text.ToString
                .Item("road") = CType(TXTroad, TextBox).Text.ToString
                .Item("area") = CType(TXTarea, TextBox).Text.ToString
                .Item("taluk") = CType(TXTtaluk, TextBox).Text.ToString
                .Item("extent") = CType(TXTextent, TextBox).Text.ToString
                .Item("measur") = CType(TXTmeasur, TextBox).Text.ToString
                .Item("boundaries") = CType(TXTboundaries, TextBox).Text.ToString
                .Item("movable") = CType(TXTmovable, TextBox).Text.ToString
                .Item("demandnotice11") = CType(TXTdemandnotice11, TextBox).Text.ToString
                ' All three ackdetails columns come from multiline controls and are encoded. Their
                ' paired notice and foreclosure columns come from text boxes and are stored raw.
                .Item("ackdetails11") = objEncoder.Encode(CType(MULackdetails11, multiline).Text.ToString)
                .Item("registerednotice12") = CType(TXTregisterednotice12, TextBox).Text.ToString
                .Item("ackdetails12") = objEncoder.Encode(CType(MULackdetails12, multiline).Text.ToString)
                .Item("foreclosure13") = CType(TXTforeclosure13, TextBox).Text.ToString
                .Item("ackdetails13") = objEncoder.Encode(CType(MULackdetails13, multiline).Text.ToString)
                .Item("foreclosure") = CType(TXTforeclosure, TextBox).Text.ToString
                .Item("dateofpermission") = CType(TTDdateofpermission, TTDateControl).Text.ToString
                .Item("fillingdate") = CType(TTDfillingdate, TTDateControl).Text.ToString
                ' The statement column is filled from the date control TTDstatement, so it holds
                ' date text despite what its name suggests.
                .Item("statement") = CType(TTDstatement, TTDateControl).Text.ToString
                .Item("amount12") = CType(TXTamount12, TextBox).Text.ToString
                ' The hearingdate column is filled from a multiline control and is encoded. It
                ' holds free text, not the output of a date control.
                .Item("hearingdate") = objEncoder.Encode(CType(MULhearingdate, multiline).Text.ToString)
                .Item("feedbackreport") = objEncoder.Encode(CType(MULfeedbackreport, multiline).Text.ToString)
                .Item("abjno") = CType(TXTabjno, TextBox).Text.ToString
                .Item("abjdate") = CType(TTDabjdate, TTDateControl).Text.ToString
                .Item("abjdetails") = objEncoder.Encode(CType(MULabjdetails, multiline).Text.ToString)
                .Item("abjorderdate") = CType(TTDabjorderdate, TTDateControl).Text.ToString
                .Item("abjamount") = CType(TXTabjamount, TextBox).Text.ToString
                .Item("mpno") = CType(TXTmpno, TextBox).Text.ToString
                .Item("mpdate") = CType(TTDmpdate, TTDateControl).Text.ToString
                .Item("mpdetails") = objEncoder.Encode(CType(MULmpdetails, multiline).Text.ToString)
                .Item("orderdate") = CType(TTDorderdate, TTDateControl).Text.ToString
                .Item("awarddate") = CType(TTDawarddate, TTDateControl).Text.ToString
                .Item("awardamount") = CType(TXTawardamount, TextBox).Text.ToString
                .Item("roi1") = CType(TXTroi1, TextBox).Text.ToString
                .Item("epno") = CType(TXTepno, TextBox).Text.ToString
                .Item("epdate") = CType(TTDepdate, TTDateControl).Text.ToString
                .Item("epamount") = CType(TXTepamount, TextBox).Text.ToString
                .Item("asondate") = CType(TTDasondate, TTDateControl).Text.ToString
                .Item("roi2") = CType(TXTroi2, TextBox).Text.ToString
                .Item("writtenoff") = CType(TXTwrittenoff, TextBox).Text.ToString
                .Item("dateofwrittenoff") = CType(TTDdateofwrittenoff, TTDateControl).Text.ToString
                .Item("writtenoffamount") = CType(TXTwrittenoffamount, TextBox).Text.ToString
                .Item("dateofd2notice") = CType(TTDdateofd2notice, TTDateControl).Text.ToString
                .Item("dateofd6notice") = CType(TTDdateofd6notice, TTDateControl).Text.ToString
                .Item("dateofd7notice") = CType(TTDdateofd7notice, TTDateControl).Text.ToString
                .Item("dateofd8notice") = CType(TTDdateofd8notice, TTDateControl).Text.ToString
                .Item("dateofd9notice") = CType(TTDdateofd9notice, TTDateControl).Text.ToString
                ' d9propertydetails comes from a single-line text box, so it is stored raw, unlike
                ' the other long-text fields, which are encoded.
                .Item("d9propertydetails") = CType(TXTd9propertydetails, TextBox).Text.ToString
                .Item("dateofd10notice") = CType(TTDdateofd10notice, TTDateControl).Text.ToString
                .Item("publicationdate") = CType(TTDpublicationdate, TTDateControl).Text.ToString
                .Item("publicationparticulars") = objEncoder.Encode(CType(MULpublicationparticulars, multiline).Text.ToString)
                .Item("saledate") = CType(TTDsaledate, TTDateControl).Text.ToString
                .Item("saleconfirmation") = objEncoder.Encode(CType(MULsaleconfirmation, multiline).Text.ToString)
                .Item("highestbid") = CType(TXThighestbid, TextBox).Text.ToString
                .Item("salecertificatedate") = CType(TTDsalecertificatedate, TTDateControl).Text.ToString
                .Item("legalcasespending") = objEncoder.Encode(CType(MULlegalcasespending, multiline).Text.ToString)
                .Item("closureofloanac") = CType(TXTclosureofloanac, TextBox).Text.ToString
                .Item("withdrawl") = CType(TXTwithdrawl, TextBox).Text.ToString
                .Item("sarfaesi") = CType(TXTsarfaesi, TextBox).Text.ToString
                ' status is the last of 125 assignments, and they match FnInitDataset's TBLCONTROL
                ' columns one for one in the same order. After this block, no column in row 0 is
                ' left DBNull.
                .Item("status") = objEncoder.Encode(CType(MULstatus, multiline).Text.ToString)
            End With

            '-------------------------------

            '-------------------------------
            ' Start of filling dataset TBLCONTROLDEF
            Dim WTRDEF As DataRow
            ' This is the same row guard as for TBLCONTROL: normally the count is 1 and the
            ' existing row is overwritten, and if it is 0 a fresh row is added so that Rows(0)
            ' exists.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                'First record for the table
                WTRDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(WTRDEF)
            End If
            'Writing the record in the table with the fields. 
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' All four values come from hidden fields, so they reflect what the page posted
                ' back on this request. Because each column is overwritten on every call, earlier
                ' values in this row do not carry over.
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                ' The Me. prefix and the different casing still point to hidden fields on this
                ' page, since Visual Basic resolves names without regard to case.
                .Item("DynTlBrChange") = Me.HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = Me.HDNDisableAll.Value.ToString
            End With
            'End of filling dataset TBLCONTROLDEF
            '-------------------------------


            '-------------------------------
            'Start of filling dataset TBLOMTASK
            Dim WTR2 As DataRow
            ' The row is guaranteed before ProcClearOMTaskDS is called, so that routine always
            ' receives a TBLOMTASK table with at least one row. No control values are written to
            ' this table here.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                'First record for the table
                WTR2 = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(WTR2)
            End If
            ' This call runs last and receives the whole dataset, not just TBLOMTASK, so
            ' TBLCONTROL and TBLCONTROLDEF already hold the current form values when it runs.
            ProcClearOMTaskDS(dsFlds)
            'End of filling dataset TBLOMTASK
            '-------------------------------

        Catch ex As Exception
            ' The rethrow preserves the original exception. Columns assigned before the failure
            ' keep their new values, because nothing in this method undoes the earlier
            ' assignments.
            Throw
        End Try
    End Function
#End Region

End Class
