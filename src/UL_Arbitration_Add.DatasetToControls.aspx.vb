' Fills the page's controls from the page-level dataset dsFlds, reading only the first row of each
' table it touches. Status labels are filled first through FnRtnColValue. Next, row 0 of
' TBLCONTROL fills the text boxes, hidden fields, date controls, multi-line controls and grid
' controls. Then row 0 of TBLCONTROLDEF fills the hidden page-setting fields. Finally TBLOMTASK is
' given a row if needed and the whole dataset goes to FnGetOMTaskGroup. Before each table's
' Rows(0) is read, a blank row is added if the table is empty, so those reads never fail for lack
' of a row, and the added rows stay in dsFlds for later code.
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports TTDataAccessLayer
Imports OMLIB


Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page
    Function FnRetriveFromDs()

        Try

            ' These four values come from FnRtnColValue by key, not from the TBLCONTROL row, and
            ' are written as InnerText, so they show as plain text rather than markup.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' The first three variables only ever hold a freshly created blank row; drrow and drow
            ' point at row 0 of TBLCONTROL and TBLCONTROLDEF while their values are copied out.
            Dim drTTrnMain As DataRow
            Dim drTTrnInstall As DataRow
            Dim drTOMTask As DataRow
            Dim drow As DataRow
            Dim drrow As DataRow

            ' Row counts cannot be negative, so this branch runs only on an empty table. Example:
            ' with 0 rows a blank row is added and becomes Rows(0); with 3 rows nothing is added
            ' and only the first row is ever read. A blank row from NewRow holds each column's
            ' default, which is DBNull unless the column defines a default, so every read below
            ' goes through FnChkDBNull.
            If Not dsFlds.Tables("TBLCONTROL").Rows.Count > 0 Then
                drTTrnMain = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTTrnMain)
            End If
            drrow = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' Each column name must exist in TBLCONTROL; an unknown name makes the DataRow indexer
            ' throw, and the Catch below passes that on. DirectCast throws if the control is not
            ' actually a TextBox.
            DirectCast((TXTopno), TextBox).Text = FnChkDBNull(drrow("opno"), "String")
            DirectCast((TXTloanno), TextBox).Text = FnChkDBNull(drrow("loanno"), "String")
            DirectCast((TXTborrowername), TextBox).Text = FnChkDBNull(drrow("borrowername"), "String")
            DirectCast((TXTmno1), TextBox).Text = FnChkDBNull(drrow("mno1"), "String")
            DirectCast((TXTsdwo1), TextBox).Text = FnChkDBNull(drrow("sdwo1"), "String")
            ' Address values go into hidden fields rather than visible boxes, so they travel with
            ' the page without being shown directly.
            HDNhdnbusiness1.Value = FnChkDBNull(drrow("businessaddress"), "String")
            HDNhdnresidence1.Value = FnChkDBNull(drrow("residenceaddress1"), "String")
            HDNOprBrID.Value = FnChkDBNull(drrow("OprBrID"), "String")
            ' Each grid takes four values from columns that share its prefix: _GrdXml, _TotXml and
            ' _DelRows as strings and _GridRecCnt with the "Int32" type name. For example,
            ' GRDcoborrowername reads coborrowername_GrdXml, coborrowername_TotXml,
            ' coborrowername_DelRows and coborrowername_GridRecCnt. A new grid needs all four
            ' columns.
            GRDcoborrowername.GetGridXml = FnChkDBNull(drrow("coborrowername_GrdXml"), "String")
            GRDcoborrowername.GetTotXml = FnChkDBNull(drrow("coborrowername_TotXml"), "String")
            GRDcoborrowername.GetDelRows = FnChkDBNull(drrow("coborrowername_DelRows"), "String")
            GRDcoborrowername.GetRecCnt = FnChkDBNull(drrow("coborrowername_GridRecCnt"), "Int32")
            DirectCast((TXTmno2), TextBox).Text = FnChkDBNull(drrow("mno2"), "String")
            DirectCast((TXTsdwo2), TextBox).Text = FnChkDBNull(drrow("sdwo2"), "String")
            HDNhdnbusinessaddress2.Value = FnChkDBNull(drrow("businessaddress2"), "String")
            HDNhdnresidenceaddress2.Value = FnChkDBNull(drrow("residenceaddress2"), "String")
            GRDmortgagorname.GetGridXml = FnChkDBNull(drrow("mortgagorname_GrdXml"), "String")
            GRDmortgagorname.GetTotXml = FnChkDBNull(drrow("mortgagorname_TotXml"), "String")
            GRDmortgagorname.GetDelRows = FnChkDBNull(drrow("mortgagorname_DelRows"), "String")
            GRDmortgagorname.GetRecCnt = FnChkDBNull(drrow("mortgagorname_GridRecCnt"), "Int32")

            DirectCast((TXTmno3), TextBox).Text = FnChkDBNull(drrow("mno3"), "String")
            DirectCast((TXTsdwo3), TextBox).Text = FnChkDBNull(drrow("sdwo3"), "String")
            HDNhdnbusinessaddress3.Value = FnChkDBNull(drrow("businessaddress3"), "String")
            HDNhdnresidenceaddress3.Value = FnChkDBNull(drrow("residenceaddress3"), "String")
            GRDgurantorname.GetGridXml = FnChkDBNull(drrow("gurantorname_GrdXml"), "String")
            GRDgurantorname.GetTotXml = FnChkDBNull(drrow("gurantorname_TotXml"), "String")
            GRDgurantorname.GetDelRows = FnChkDBNull(drrow("gurantorname_DelRows"), "String")
            GRDgurantorname.GetRecCnt = FnChkDBNull(drrow("gurantorname_GridRecCnt"), "Int32")

            DirectCast((TXTmno4), TextBox).Text = FnChkDBNull(drrow("mno4"), "String")
            DirectCast((TXTsdwo4), TextBox).Text = FnChkDBNull(drrow("sdwo4"), "String")
            HDNhdnbusinessaddress4.Value = FnChkDBNull(drrow("businessaddress4"), "String")
            HDNhdnresidenceaddress4.Value = FnChkDBNull(drrow("residenceaddress4"), "String")
            DirectCast((TXTpaydrawingoffice), TextBox).Text = FnChkDBNull(drrow("paydrawingoffice"), "String")
            DirectCast((TXTdesignation), TextBox).Text = FnChkDBNull(drrow("designation"), "String")
            ' Only MUL controls pass the null-checked value through objEncoder.Decode; text boxes,
            ' hidden fields and TTD date controls receive it without decoding. A new multi-line
            ' field should follow the same pattern.
            MULaddress.Text = objEncoder.Decode(FnChkDBNull(drrow("address"), "String"))
            DirectCast((TXTlsono), TextBox).Text = FnChkDBNull(drrow("lsono"), "String")
            DirectCast((TXTbranch), TextBox).Text = FnChkDBNull(drrow("branch"), "String")
            ' TTD date controls get the column as a string via Text, with no date parsing here, so
            ' whatever text format the column holds is what the control receives.
            TTDdate.Text = FnChkDBNull(drrow("date"), "String")
            DirectCast((TXTroi), TextBox).Text = FnChkDBNull(drrow("roi"), "String")
            DirectCast((TXTproductname), TextBox).Text = FnChkDBNull(drrow("productname"), "String")
            DirectCast((TXTamount), TextBox).Text = FnChkDBNull(drrow("amount"), "String")
            ' Same four-column pattern as the other grids, here with the disbursementdetails
            ' prefix.
            GRDdisbursementdetails.GetGridXml = FnChkDBNull(drrow("disbursementdetails_GrdXml"), "String")
            GRDdisbursementdetails.GetTotXml = FnChkDBNull(drrow("disbursementdetails_TotXml"), "String")
            GRDdisbursementdetails.GetDelRows = FnChkDBNull(drrow("disbursementdetails_DelRows"), "String")
            GRDdisbursementdetails.GetRecCnt = FnChkDBNull(drrow("disbursementdetails_GridRecCnt"), "Int32")
            TTDdateofrelease1.Text = FnChkDBNull(drrow("dateofrelease1"), "String")
            DirectCast((TXTamount1), TextBox).Text = FnChkDBNull(drrow("amount1"), "String")
            GRDdocumentslist.GetGridXml = FnChkDBNull(drrow("documentslist_GrdXml"), "String")
            GRDdocumentslist.GetTotXml = FnChkDBNull(drrow("documentslist_TotXml"), "String")
            GRDdocumentslist.GetDelRows = FnChkDBNull(drrow("documentslist_DelRows"), "String")
            GRDdocumentslist.GetRecCnt = FnChkDBNull(drrow("documentslist_GridRecCnt"), "Int32")

            DirectCast((TXTdocument), TextBox).Text = FnChkDBNull(drrow("document"), "String")
            TTDdateofdoc.Text = FnChkDBNull(drrow("dateofdoc"), "String")
            GRDmortgagedetails.GetGridXml = FnChkDBNull(drrow("mortgagedetails_GrdXml"), "String")
            GRDmortgagedetails.GetTotXml = FnChkDBNull(drrow("mortgagedetails_TotXml"), "String")
            GRDmortgagedetails.GetDelRows = FnChkDBNull(drrow("mortgagedetails_DelRows"), "String")
            GRDmortgagedetails.GetRecCnt = FnChkDBNull(drrow("mortgagedetails_GridRecCnt"), "Int32")
            DirectCast((TXTmortgagetype), TextBox).Text = FnChkDBNull(drrow("mortgagetype"), "String")
            TTDmortgagedate.Text = FnChkDBNull(drrow("mortgagedate"), "String")
            GRDpropertydetails.GetGridXml = FnChkDBNull(drrow("propertydetails_GrdXml"), "String")
            GRDpropertydetails.GetTotXml = FnChkDBNull(drrow("propertydetails_TotXml"), "String")
            GRDpropertydetails.GetDelRows = FnChkDBNull(drrow("propertydetails_DelRows"), "String")
            GRDpropertydetails.GetRecCnt = FnChkDBNull(drrow("propertydetails_GridRecCnt"), "Int32")
            DirectCast((TXTimmovable), TextBox).Text = FnChkDBNull(drrow("immovable"), "String")
            DirectCast((TXTsnodno), TextBox).Text = FnChkDBNull(drrow("snodno"), "String")
            DirectCast((TXTstreet), TextBox).Text = FnChkDBNull(drrow("street"), "String")
            DirectCast((TXTsro), TextBox).Text = FnChkDBNull(drrow("sro"), "String")
            DirectCast((TXTroad), TextBox).Text = FnChkDBNull(drrow("road"), "String")
            DirectCast((TXTarea), TextBox).Text = FnChkDBNull(drrow("area"), "String")
            DirectCast((TXTtaluk), TextBox).Text = FnChkDBNull(drrow("taluk"), "String")
            DirectCast((TXTextent), TextBox).Text = FnChkDBNull(drrow("extent"), "String")
            DirectCast((TXTmeasur), TextBox).Text = FnChkDBNull(drrow("measur"), "String")
            DirectCast((TXTboundaries), TextBox).Text = FnChkDBNull(drrow("boundaries"), "String")
            DirectCast((TXTmovable), TextBox).Text = FnChkDBNull(drrow("movable"), "String")
            DirectCast((TXTdemandnotice11), TextBox).Text = FnChkDBNull(drrow("demandnotice11"), "String")
            ' The acknowledgement fields 11, 12 and 13 each pair a text box for the notice value
            ' with a decoded multi-line control for its details.
            MULackdetails11.Text = objEncoder.Decode(FnChkDBNull(drrow("ackdetails11"), "String"))
            DirectCast((TXTregisterednotice12), TextBox).Text = FnChkDBNull(drrow("registerednotice12"), "String")
            MULackdetails12.Text = objEncoder.Decode(FnChkDBNull(drrow("ackdetails12"), "String"))
            DirectCast((TXTforeclosure13), TextBox).Text = FnChkDBNull(drrow("foreclosure13"), "String")
            MULackdetails13.Text = objEncoder.Decode(FnChkDBNull(drrow("ackdetails13"), "String"))
            DirectCast((TXTforeclosure), TextBox).Text = FnChkDBNull(drrow("foreclosure"), "String")
            TTDdateofpermission.Text = FnChkDBNull(drrow("dateofpermission"), "String")
            TTDfillingdate.Text = FnChkDBNull(drrow("fillingdate"), "String")
            TTDstatement.Text = FnChkDBNull(drrow("statement"), "String")
            DirectCast((TXTamount12), TextBox).Text = FnChkDBNull(drrow("amount12"), "String")
            ' The hearingdate column feeds a multi-line decoded control, not a TTD date control,
            ' so it is handled as free text like the other MUL fields.
            MULhearingdate.Text = objEncoder.Decode(FnChkDBNull(drrow("hearingdate"), "String"))
            MULfeedbackreport.Text = objEncoder.Decode(FnChkDBNull(drrow("feedbackreport"), "String"))
            DirectCast((TXTabjno), TextBox).Text = FnChkDBNull(drrow("abjno"), "String")
            TTDabjdate.Text = FnChkDBNull(drrow("abjdate"), "String")
            MULabjdetails.Text = objEncoder.Decode(FnChkDBNull(drrow("abjdetails"), "String"))
            TTDabjorderdate.Text = FnChkDBNull(drrow("abjorderdate"), "String")
            DirectCast((TXTabjamount), TextBox).Text = FnChkDBNull(drrow("abjamount"), "String")
            DirectCast((TXTmpno), TextBox).Text = FnChkDBNull(drrow("mpno"), "String")
            TTDmpdate.Text = FnChkDBNull(drrow("mpdate"), "String")
            MULmpdetails.Text = objEncoder.Decode(FnChkDBNull(drrow("mpdetails"), "String"))
            TTDorderdate.Text = FnChkDBNull(drrow("orderdate"), "String")
            TTDawarddate.Text = FnChkDBNull(drrow("awarddate"), "String")
            DirectCast((TXTawardamount), TextBox).Text = FnChkDBNull(drrow("awardamount"), "String")
            DirectCast((TXTroi1), TextBox).Text = FnChkDBNull(drrow("roi1"), "String")
            DirectCast((TXTepno), TextBox).Text = FnChkDBNull(drrow("epno"), "String")
            TTDepdate.Text = FnChkDBNull(drrow("epdate"), "String")
            DirectCast((TXTepamount), TextBox).Text = FnChkDBNull(drrow("epamount"), "String")
            TTDasondate.Text = FnChkDBNull(drrow("asondate"), "String")
            DirectCast((TXTroi2), TextBox).Text = FnChkDBNull(drrow("roi2"), "String")
            DirectCast((TXTwrittenoff), TextBox).Text = FnChkDBNull(drrow("writtenoff"), "String")
            TTDdateofwrittenoff.Text = FnChkDBNull(drrow("dateofwrittenoff"), "String")
            DirectCast((TXTwrittenoffamount), TextBox).Text = FnChkDBNull(drrow("writtenoffamount"), "String")
            TTDdateofd2notice.Text = FnChkDBNull(drrow("dateofd2notice"), "String")
            TTDdateofd6notice.Text = FnChkDBNull(drrow("dateofd6notice"), "String")
            TTDdateofd7notice.Text = FnChkDBNull(drrow("dateofd7notice"), "String")
            TTDdateofd8notice.Text = FnChkDBNull(drrow("dateofd8notice"), "String")
            TTDdateofd9notice.Text = FnChkDBNull(drrow("dateofd9notice"), "String")
            DirectCast((TXTd9propertydetails), TextBox).Text = FnChkDBNull(drrow("d9propertydetails"), "String")
            TTDdateofd10notice.Text = FnChkDBNull(drrow("dateofd10notice"), "String")
            TTDpublicationdate.Text = FnChkDBNull(drrow("publicationdate"), "String")
            MULpublicationparticulars.Text = objEncoder.Decode(FnChkDBNull(drrow("publicationparticulars"), "String"))
            TTDsaledate.Text = FnChkDBNull(drrow("saledate"), "String")
            MULsaleconfirmation.Text = objEncoder.Decode(FnChkDBNull(drrow("saleconfirmation"), "String"))
            DirectCast((TXThighestbid), TextBox).Text = FnChkDBNull(drrow("highestbid"), "String")
            TTDsalecertificatedate.Text = FnChkDBNull(drrow("salecertificatedate"), "String")
            MULlegalcasespending.Text = objEncoder.Decode(FnChkDBNull(drrow("legalcasespending"), "String"))
            DirectCast((TXTclosureofloanac), TextBox).Text = FnChkDBNull(drrow("closureofloanac"), "String")
            DirectCast((TXTwithdrawl), TextBox).Text = FnChkDBNull(drrow("withdrawl"), "String")
            DirectCast((TXTsarfaesi), TextBox).Text = FnChkDBNull(drrow("sarfaesi"), "String")
            MULstatus.Text = objEncoder.Decode(FnChkDBNull(drrow("status"), "String"))
            ' Clearing the reference only ends its use here; the row itself stays in TBLCONTROL.
            drrow = Nothing
            ' TBLCONTROLDEF gets the same empty-table guard as TBLCONTROL, so Rows(0) below always
            ' exists.
            If Not dsFlds.Tables("TBLCONTROLDEF").Rows.Count > 0 Then
                drTTrnInstall = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTTrnInstall)
            End If
            ' Row 0 of TBLCONTROLDEF supplies page-level settings (HDU_PK_ID, URL, DynTlBrChange,
            ' DisableAll), all copied as strings into hidden fields.
            drow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(drow("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drow("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(drow("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drow("DisableAll"), "String")
            drow = Nothing

            ' TBLOMTASK is only guaranteed to have a row here and is not read in this method. The
            ' row must be in place before the dataset is handed on in the next step.
            If Not dsFlds.Tables("TBLOMTASK").Rows.Count > 0 Then
                drTOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTOMTask)
            End If
            ' This step runs last, after all three tables have at least one row, and receives the
            ' whole dataset rather than a single row.
            FnGetOMTaskGroup(dsFlds)

        Catch
            ' A bare Throw rethrows the original exception with its stack trace, so a missing
            ' column, failed cast or conversion error reaches the caller unchanged. Controls
            ' filled before the failing line keep their new values.
            Throw
        End Try
    End Function

End Class
