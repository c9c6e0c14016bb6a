' Fills every caption label on the arbitration entry page from one caption routine, so that the
' whole form gets its field names in a single pass. ProcAsgnValToCaptn reads a page-type value out
' of a hidden field, then handles each label the same way. It looks up a resource entry keyed by
' that page type and the field key. It passes the XML document, an English default, the field key
' and that resource text to FnAsgnCaptn. Whatever FnAsgnCaptn returns becomes the label's Text.
' The only state shared across all calls is the page-type prefix, the language value strlang and
' the object objTdll.
Imports System.Xml
Imports System.Web.UI.WebControls

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

#Region "Copied Code"
    ''' <summary>
    ''' Takes the caption XML document from the caller and hands it unchanged to every FnAsgnCaptn
    ''' call. The method itself never assigns xmlDoc, so passing it ByRef changes nothing for the
    ''' caller here. The caller must already have loaded it, and each caption depends on what
    ''' FnAsgnCaptn finds in it for the given key. Labels are assigned strictly top to bottom, so a
    ''' later assignment never depends on an earlier one.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            ' stype is computed once and reused as the prefix of every resource key below, so all
            ' captions on the page come from the same resource group.
            Dim stype As String

            ' The hidden field HdnPageQryStrVal carries a value that FnRetPageHdnVal splits or
            ' indexes with position 1 to get the page type. If that call throws, no label is
            ' touched, because it runs before any assignment.
            stype = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' Each line follows the same pattern, and the resource lookup runs first because it is
            ' an argument. For example, if stype came back as "ARB", this line reads resource
            ' "ARB_PGCaption" for language strlang and section "CAPTION". It then passes
            ' "Arbitration", "PGCaption" and that text to FnAsgnCaptn, and the result becomes the
            ' page caption.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Arbitration", "PGCaption", objTdll.FNReadResource(stype + "_PGCaption", strlang, "CAPTION"))
            ' The second argument is the key used both in the XML document and, after the stype
            ' prefix and an underscore, in the resource lookup. The two keys must therefore be
            ' kept in step when a field is renamed or added.
            LTXTopno.Text = FnAsgnCaptn(xmlDoc, "OP NO", "opno", objTdll.FNReadResource(stype + "_opno", strlang, "CAPTION"))
            LTXTloanno.Text = FnAsgnCaptn(xmlDoc, "Loan No", "loanno", objTdll.FNReadResource(stype + "_loanno", strlang, "CAPTION"))
            LTXTborrowername.Text = FnAsgnCaptn(xmlDoc, "Borrower Name", "borrowername", objTdll.FNReadResource(stype + "_borrowername", strlang, "CAPTION"))
            LTXTmno1.Text = FnAsgnCaptn(xmlDoc, "MNO1", "mno1", objTdll.FNReadResource(stype + "_mno1", strlang, "CAPTION"))
            ' The default here is "S/D/W/O " with a trailing space, unlike the sdwo2 to sdwo4
            ' lines. If the default text is what ends up shown, this label may differ by that
            ' space from its siblings.
            LTXTsdwo1.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O ", "sdwo1", objTdll.FNReadResource(stype + "_sdwo1", strlang, "CAPTION"))
            LADDbusinessaddress.Text = FnAsgnCaptn(xmlDoc, "Business Address", "businessaddress", objTdll.FNReadResource(stype + "_businessaddress", strlang, "CAPTION"))
            LADDresidenceaddress1.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "residenceaddress1", objTdll.FNReadResource(stype + "_residenceaddress1", strlang, "CAPTION"))

            ' The second party block repeats the first block's fields with the suffix 2 on every
            ' key. This gives each party its own XML and resource entries, even where the English
            ' default is the same text.
            LTXTmno2.Text = FnAsgnCaptn(xmlDoc, "Mno", "mno2", objTdll.FNReadResource(stype + "_mno2", strlang, "CAPTION"))
            LTXTsdwo2.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "sdwo2", objTdll.FNReadResource(stype + "_sdwo2", strlang, "CAPTION"))
            LADDbusinessaddress2.Text = FnAsgnCaptn(xmlDoc, "Business Address", "businessaddress2", objTdll.FNReadResource(stype + "_businessaddress2", strlang, "CAPTION"))
            LADDresidenceaddress2.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "residenceaddress2", objTdll.FNReadResource(stype + "_residenceaddress2", strlang, "CAPTION"))

            ' The third block uses suffix 3; keys, not default texts, tell the blocks apart.
            LTXTmno3.Text = FnAsgnCaptn(xmlDoc, "MNo", "mno3", objTdll.FNReadResource(stype + "_mno3", strlang, "CAPTION"))
            LTXTsdwo3.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "sdwo3", objTdll.FNReadResource(stype + "_sdwo3", strlang, "CAPTION"))
            LADDbusinessaddress3.Text = FnAsgnCaptn(xmlDoc, "Business Address", "businessaddress3", objTdll.FNReadResource(stype + "_businessaddress3", strlang, "CAPTION"))
            LADDresidenceaddress3.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "residenceaddress3", objTdll.FNReadResource(stype + "_residenceaddress3", strlang, "CAPTION"))

            ' The fourth block uses suffix 4, giving four parallel sets of mobile number,
            ' relation, business address and residence address captions.
            LTXTmno4.Text = FnAsgnCaptn(xmlDoc, "MNo", "mno4", objTdll.FNReadResource(stype + "_mno4", strlang, "CAPTION"))
            LTXTsdwo4.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "sdwo4", objTdll.FNReadResource(stype + "_sdwo4", strlang, "CAPTION"))
            LADDbusinessaddress4.Text = FnAsgnCaptn(xmlDoc, "Business Address", "businessaddress4", objTdll.FNReadResource(stype + "_businessaddress4", strlang, "CAPTION"))
            LADDresidenceaddress4.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "residenceaddress4", objTdll.FNReadResource(stype + "_residenceaddress4", strlang, "CAPTION"))

            ' The general loan and employer fields follow. Each label name carries a prefix (LTXT,
            ' LMUL, LTTD, LADD) ahead of the same word used as its key, except where noted below.
            LTXTpaydrawingoffice.Text = FnAsgnCaptn(xmlDoc, "Pay Drawing Office", "paydrawingoffice", objTdll.FNReadResource(stype + "_paydrawingoffice", strlang, "CAPTION"))
            LTXTdesignation.Text = FnAsgnCaptn(xmlDoc, "Designation", "designation", objTdll.FNReadResource(stype + "_designation", strlang, "CAPTION"))
            LMULaddress.Text = FnAsgnCaptn(xmlDoc, "Address", "address", objTdll.FNReadResource(stype + "_address", strlang, "CAPTION"))
            LTXTlsono.Text = FnAsgnCaptn(xmlDoc, "LSO No", "lsono", objTdll.FNReadResource(stype + "_lsono", strlang, "CAPTION"))
            LTXTbranch.Text = FnAsgnCaptn(xmlDoc, "Branch", "branch", objTdll.FNReadResource(stype + "_branch", strlang, "CAPTION"))
            ' For labels whose names end in _TEXT, the key drops both the prefix and the suffix:
            ' LTTDdate_TEXT uses key "date". Adding another such label therefore needs the key
            ' written out by hand, not copied from the control name.
            LTTDdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date", "date", objTdll.FNReadResource(stype + "_date", strlang, "CAPTION"))
            LTXTamount.Text = FnAsgnCaptn(xmlDoc, "Amount", "amount", objTdll.FNReadResource(stype + "_amount", strlang, "CAPTION"))
            LTXTroi.Text = FnAsgnCaptn(xmlDoc, "ROI", "roi", objTdll.FNReadResource(stype + "_roi", strlang, "CAPTION"))
            LTXTproductname.Text = FnAsgnCaptn(xmlDoc, "Product Name", "productname", objTdll.FNReadResource(stype + "_productname", strlang, "CAPTION"))
            LTTDdateofrelease1_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Release", "dateofrelease1", objTdll.FNReadResource(stype + "_dateofrelease1", strlang, "CAPTION"))

            ' amount1 and, further down, amount12 share the English default "Amount" with the
            ' earlier amount field. Separate keys let each one receive its own caption from the
            ' XML or the resources.
            LTXTamount1.Text = FnAsgnCaptn(xmlDoc, "Amount", "amount1", objTdll.FNReadResource(stype + "_amount1", strlang, "CAPTION"))
            LTXTdocument.Text = FnAsgnCaptn(xmlDoc, "Document", "document", objTdll.FNReadResource(stype + "_document", strlang, "CAPTION"))
            ' The default is the plain word "Date", but the key is "dateofdoc", so this caption is
            ' looked up apart from the "date" caption above.
            LTTDdateofdoc_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date", "dateofdoc", objTdll.FNReadResource(stype + "_dateofdoc", strlang, "CAPTION"))
            LTXTmortgagetype.Text = FnAsgnCaptn(xmlDoc, "Mortgage Type", "mortgagetype", objTdll.FNReadResource(stype + "_mortgagetype", strlang, "CAPTION"))
            LTTDmortgagedate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Mortgage Date", "mortgagedate", objTdll.FNReadResource(stype + "_mortgagedate", strlang, "CAPTION"))
            ' The immovable-property block runs through boundaries. The movable, foreclosure and
            ' filing fields follow it, each with its own single key.
            LTXTimmovable.Text = FnAsgnCaptn(xmlDoc, "Immovable", "immovable", objTdll.FNReadResource(stype + "_immovable", strlang, "CAPTION"))
            LTXTsnodno.Text = FnAsgnCaptn(xmlDoc, "SNo/DNo", "snodno", objTdll.FNReadResource(stype + "_snodno", strlang, "CAPTION"))
            LTXTstreet.Text = FnAsgnCaptn(xmlDoc, "Street", "street", objTdll.FNReadResource(stype + "_street", strlang, "CAPTION"))
            LTXTsro.Text = FnAsgnCaptn(xmlDoc, "SRO", "sro", objTdll.FNReadResource(stype + "_sro", strlang, "CAPTION"))
            LTXTroad.Text = FnAsgnCaptn(xmlDoc, "Road", "road", objTdll.FNReadResource(stype + "_road", strlang, "CAPTION"))
            LTXTarea.Text = FnAsgnCaptn(xmlDoc, "Area", "area", objTdll.FNReadResource(stype + "_area", strlang, "CAPTION"))
            LTXTtaluk.Text = FnAsgnCaptn(xmlDoc, "Taluk", "taluk", objTdll.FNReadResource(stype + "_taluk", strlang, "CAPTION"))
            LTXTextent.Text = FnAsgnCaptn(xmlDoc, "Extent", "extent", objTdll.FNReadResource(stype + "_extent", strlang, "CAPTION"))
            LTXTmeasur.Text = FnAsgnCaptn(xmlDoc, "Measur", "measur", objTdll.FNReadResource(stype + "_measur", strlang, "CAPTION"))
            LTXTboundaries.Text = FnAsgnCaptn(xmlDoc, "Boundaries", "boundaries", objTdll.FNReadResource(stype + "_boundaries", strlang, "CAPTION"))
            LTXTmovable.Text = FnAsgnCaptn(xmlDoc, "Movable", "movable", objTdll.FNReadResource(stype + "_movable", strlang, "CAPTION"))
            LTXTforeclosure.Text = FnAsgnCaptn(xmlDoc, "ForeClosure/Expiry", "foreclosure", objTdll.FNReadResource(stype + "_foreclosure", strlang, "CAPTION"))
            ' The default text here is longer than the key "dateofpermission". Only the key ties
            ' this label to the XML and the resource file.
            LTTDdateofpermission_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Permission From CD", "dateofpermission", objTdll.FNReadResource(stype + "_dateofpermission", strlang, "CAPTION"))
            LTTDfillingdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Filling Date", "fillingdate", objTdll.FNReadResource(stype + "_fillingdate", strlang, "CAPTION"))
            LTTDstatement_TEXT.Text = FnAsgnCaptn(xmlDoc, "Statement Of Accounts", "statement", objTdll.FNReadResource(stype + "_statement", strlang, "CAPTION"))
            LMULhearingdate.Text = FnAsgnCaptn(xmlDoc, "Hearing Date", "hearingdate", objTdll.FNReadResource(stype + "_hearingdate", strlang, "CAPTION"))
            LMULfeedbackreport.Text = FnAsgnCaptn(xmlDoc, "Feedback Report", "feedbackreport", objTdll.FNReadResource(stype + "_feedbackreport", strlang, "CAPTION"))
            ' The ABJ, MP, order and award captions come next, all keyed by their lower-case field
            ' names.
            LTXTabjno.Text = FnAsgnCaptn(xmlDoc, "ABJ No", "abjno", objTdll.FNReadResource(stype + "_abjno", strlang, "CAPTION"))
            LTTDabjdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ABJ Date", "abjdate", objTdll.FNReadResource(stype + "_abjdate", strlang, "CAPTION"))
            LMULabjdetails.Text = FnAsgnCaptn(xmlDoc, "ABJ Details", "abjdetails", objTdll.FNReadResource(stype + "_abjdetails", strlang, "CAPTION"))
            LTTDabjorderdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ABJ Order Date", "abjorderdate", objTdll.FNReadResource(stype + "_abjorderdate", strlang, "CAPTION"))
            LTXTabjamount.Text = FnAsgnCaptn(xmlDoc, "ABJ Amount", "abjamount", objTdll.FNReadResource(stype + "_abjamount", strlang, "CAPTION"))
            LTXTmpno.Text = FnAsgnCaptn(xmlDoc, "MP No", "mpno", objTdll.FNReadResource(stype + "_mpno", strlang, "CAPTION"))
            LTTDmpdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "MP Date", "mpdate", objTdll.FNReadResource(stype + "_mpdate", strlang, "CAPTION"))
            LMULmpdetails.Text = FnAsgnCaptn(xmlDoc, "MP Details", "mpdetails", objTdll.FNReadResource(stype + "_mpdetails", strlang, "CAPTION"))
            LTTDorderdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Order date", "orderdate", objTdll.FNReadResource(stype + "_orderdate", strlang, "CAPTION"))
            LTTDawarddate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Award Date", "awarddate", objTdll.FNReadResource(stype + "_awarddate", strlang, "CAPTION"))
            ' amount12 and awardamount are separate keys, so the two amount captions in the award
            ' section can differ.
            LTXTamount12.Text = FnAsgnCaptn(xmlDoc, "Amount", "amount12", objTdll.FNReadResource(stype + "_amount12", strlang, "CAPTION"))
            LTXTawardamount.Text = FnAsgnCaptn(xmlDoc, "Award Amount", "awardamount", objTdll.FNReadResource(stype + "_awardamount", strlang, "CAPTION"))
            ' roi1 here and roi2 below are separate from roi above. That gives three interest-rate
            ' captions that can each be worded on their own.
            LTXTroi1.Text = FnAsgnCaptn(xmlDoc, "ROI", "roi1", objTdll.FNReadResource(stype + "_roi1", strlang, "CAPTION"))
            LTXTepno.Text = FnAsgnCaptn(xmlDoc, "EP No", "epno", objTdll.FNReadResource(stype + "_epno", strlang, "CAPTION"))
            LTTDepdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "EP Date", "epdate", objTdll.FNReadResource(stype + "_epdate", strlang, "CAPTION"))
            LTXTepamount.Text = FnAsgnCaptn(xmlDoc, "EP Amount", "epamount", objTdll.FNReadResource(stype + "_epamount", strlang, "CAPTION"))
            LTTDasondate_TEXT.Text = FnAsgnCaptn(xmlDoc, "As On Date", "asondate", objTdll.FNReadResource(stype + "_asondate", strlang, "CAPTION"))
            LTXTroi2.Text = FnAsgnCaptn(xmlDoc, "ROI", "roi2", objTdll.FNReadResource(stype + "_roi2", strlang, "CAPTION"))
            LTXTwrittenoff.Text = FnAsgnCaptn(xmlDoc, "Written OFF", "writtenoff", objTdll.FNReadResource(stype + "_writtenoff", strlang, "CAPTION"))
            LTTDdateofwrittenoff_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Written OFF", "dateofwrittenoff", objTdll.FNReadResource(stype + "_dateofwrittenoff", strlang, "CAPTION"))
            LTXTwrittenoffamount.Text = FnAsgnCaptn(xmlDoc, "Written Off Amount", "writtenoffamount", objTdll.FNReadResource(stype + "_writtenoffamount", strlang, "CAPTION"))
            ' The notice-date captions D2, D6, D7, D8, D9 and D10 each get their own key, with
            ' d9propertydetails placed between the D9 and D10 dates.
            LTTDdateofd2notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D2 Notice", "dateofd2notice", objTdll.FNReadResource(stype + "_dateofd2notice", strlang, "CAPTION"))
            LTTDdateofd6notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D6 Notice", "dateofd6notice", objTdll.FNReadResource(stype + "_dateofd6notice", strlang, "CAPTION"))
            LTTDdateofd7notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D7 Notice", "dateofd7notice", objTdll.FNReadResource(stype + "_dateofd7notice", strlang, "CAPTION"))
            LTTDdateofd8notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D8 Notice", "dateofd8notice", objTdll.FNReadResource(stype + "_dateofd8notice", strlang, "CAPTION"))
            LTTDdateofd9notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D9 Notice", "dateofd9notice", objTdll.FNReadResource(stype + "_dateofd9notice", strlang, "CAPTION"))
            LTXTd9propertydetails.Text = FnAsgnCaptn(xmlDoc, "D9 Property details", "d9propertydetails", objTdll.FNReadResource(stype + "_d9propertydetails", strlang, "CAPTION"))
            LTTDdateofd10notice_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of D10 Notice", "dateofd10notice", objTdll.FNReadResource(stype + "_dateofd10notice", strlang, "CAPTION"))
            LTTDpublicationdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Publication Date", "publicationdate", objTdll.FNReadResource(stype + "_publicationdate", strlang, "CAPTION"))
            LMULpublicationparticulars.Text = FnAsgnCaptn(xmlDoc, "Publication Particulars", "publicationparticulars", objTdll.FNReadResource(stype + "_publicationparticulars", strlang, "CAPTION"))
            LTTDsaledate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Sale Date", "saledate", objTdll.FNReadResource(stype + "_saledate", strlang, "CAPTION"))
            LMULsaleconfirmation.Text = FnAsgnCaptn(xmlDoc, "Sale Confirmation", "saleconfirmation", objTdll.FNReadResource(stype + "_saleconfirmation", strlang, "CAPTION"))
            LTXThighestbid.Text = FnAsgnCaptn(xmlDoc, "HighestBID/Purchase Amount", "highestbid", objTdll.FNReadResource(stype + "_highestbid", strlang, "CAPTION"))
            LTTDsalecertificatedate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Sale Certificate Date", "salecertificatedate", objTdll.FNReadResource(stype + "_salecertificatedate", strlang, "CAPTION"))
            ' The closing-status fields follow. Each one is again a single lookup with no
            ' dependence on the others.
            LMULlegalcasespending.Text = FnAsgnCaptn(xmlDoc, "Legal Cases Pending If Any", "legalcasespending", objTdll.FNReadResource(stype + "_legalcasespending", strlang, "CAPTION"))
            LTXTclosureofloanac.Text = FnAsgnCaptn(xmlDoc, "Closure Of Loan AC", "closureofloanac", objTdll.FNReadResource(stype + "_closureofloanac", strlang, "CAPTION"))
            LTXTwithdrawl.Text = FnAsgnCaptn(xmlDoc, "WithDrawl", "withdrawl", objTdll.FNReadResource(stype + "_withdrawl", strlang, "CAPTION"))
            LTXTsarfaesi.Text = FnAsgnCaptn(xmlDoc, "Whether Pending Under SARFAESI", "sarfaesi", objTdll.FNReadResource(stype + "_sarfaesi", strlang, "CAPTION"))
            LMULstatus.Text = FnAsgnCaptn(xmlDoc, "Status", "status", objTdll.FNReadResource(stype + "_status", strlang, "CAPTION"))
            ' The notice and acknowledgement pairs use the numeric suffixes 11, 12 and 13. These
            ' tie each acknowledgement caption to its notice through matching keys.
            LTXTdemandnotice11.Text = FnAsgnCaptn(xmlDoc, "Demand Notice", "demandnotice11", objTdll.FNReadResource(stype + "_demandnotice11", strlang, "CAPTION"))
            LMULackdetails11.Text = FnAsgnCaptn(xmlDoc, "Ack Details", "ackdetails11", objTdll.FNReadResource(stype + "_ackdetails11", strlang, "CAPTION"))
            LTXTregisterednotice12.Text = FnAsgnCaptn(xmlDoc, "Registered Notice", "registerednotice12", objTdll.FNReadResource(stype + "_registerednotice12", strlang, "CAPTION"))
            LMULackdetails12.Text = FnAsgnCaptn(xmlDoc, "Ack details", "ackdetails12", objTdll.FNReadResource(stype + "_ackdetails12", strlang, "CAPTION"))
            LTXTforeclosure13.Text = FnAsgnCaptn(xmlDoc, "ForeClosure/ExpiryNotice", "foreclosure13", objTdll.FNReadResource(stype + "_foreclosure13", strlang, "CAPTION"))
            LMULackdetails13.Text = FnAsgnCaptn(xmlDoc, "Ack Details", "ackdetails13", objTdll.FNReadResource(stype + "_ackdetails13", strlang, "CAPTION"))

            ' The GN_ section labels use the key itself as the English default, so the default has
            ' no spaces, such as "COBorrowerName". The key keeps the mixed case shown, both in the
            ' XML lookup and after the stype prefix in the resource key.
            LTXTGN_COBorrowerName.Text = FnAsgnCaptn(xmlDoc, "COBorrowerName", "COBorrowerName", objTdll.FNReadResource(stype + "_COBorrowerName", strlang, "CAPTION"))
            LTXTGN_MortgagorName.Text = FnAsgnCaptn(xmlDoc, "MortgagorName", "MortgagorName", objTdll.FNReadResource(stype + "_MortgagorName", strlang, "CAPTION"))
            LTXTGN_GurantorName.Text = FnAsgnCaptn(xmlDoc, "GurantorName", "GurantorName", objTdll.FNReadResource(stype + "_GurantorName", strlang, "CAPTION"))
            LTXTGN_PayDrawingOffice.Text = FnAsgnCaptn(xmlDoc, "PayDrawingOffice", "PayDrawingOffice", objTdll.FNReadResource(stype + "_PayDrawingOffice", strlang, "CAPTION"))
            LTXTGN_DisbursementDetails.Text = FnAsgnCaptn(xmlDoc, "DisbursementDetails", "DisbursementDetails", objTdll.FNReadResource(stype + "_DisbursementDetails", strlang, "CAPTION"))
            LTXTGN_DocumentsList.Text = FnAsgnCaptn(xmlDoc, "DocumentsList", "DocumentsList", objTdll.FNReadResource(stype + "_DocumentsList", strlang, "CAPTION"))
            LTXTGN_MortgageDetails.Text = FnAsgnCaptn(xmlDoc, "MortgageDetails", "MortgageDetails", objTdll.FNReadResource(stype + "_MortgageDetails", strlang, "CAPTION"))
            LTXTGN_PropertyDetails.Text = FnAsgnCaptn(xmlDoc, "PropertyDetails", "PropertyDetails", objTdll.FNReadResource(stype + "_PropertyDetails", strlang, "CAPTION"))
            LTXTGN_OtherDetails.Text = FnAsgnCaptn(xmlDoc, "OtherDetails", "OtherDetails", objTdll.FNReadResource(stype + "_OtherDetails", strlang, "CAPTION"))

        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its stack trace intact, so
            ' the caller sees the first failing lookup. Labels assigned before the failure keep
            ' their new captions, and the rest keep whatever text they had.
            Throw
        End Try
    End Sub


#End Region

End Class
