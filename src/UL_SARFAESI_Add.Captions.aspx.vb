' Sets the text of the SARFAESI page's caption controls (section headings, field labels and
' check-box labels) from an XML caption document and a resource store. ProcAsgnValToCaptn derives
' a page name once from the hidden query-string field, then makes one independent assignment per
' control. Each assignment passes FnAsgnCaptn the XML document, a fixed English caption, a caption
' key, and the resource text read under the page name joined to that key. The statements do not
' depend on one another, so their order does not change the result. A failure in any call stops
' the remaining assignments and is rethrown to the caller.
Imports System.Xml
Imports THEMEPROCBSFRW.FRW
Imports TTdb
Imports TTDateWeb
Imports TTtxt
Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

#Region "User Defined Procedures"

    ''' <summary>
    ''' xmlDoc is passed ByRef, but this method never assigns it; it only hands it to every
    ''' FnAsgnCaptn call, so each caption sees the same document.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        ' Nothing is rolled back on failure: controls assigned before an exception keep their new
        ' captions, and the rest keep whatever text they already had.
        Try

            ' strPageName is computed once and reused as the prefix of every resource key below.
            ' If the hidden field's value changes shape, every lookup key changes with it.
            Dim strPageName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            'Page captions
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Sarfaesi", "PGCaption", objTdll.FNReadResource(strPageName + "_PGCaption", strlang, "CAPTION"))
            'Sec 1
            LTXTsdwo.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "sdwo", objTdll.FNReadResource(strPageName + "_sdwo", strlang, "CAPTION"))
            ' Each line follows one pattern: fixed English text, then a caption key, then a
            ' resource read with key strPageName + "_" + the same caption key, language strlang
            ' and type "CAPTION". For example, a page name "SARF" gives the key "SARF_mno4" here.
            LTXTmno4.Text = FnAsgnCaptn(xmlDoc, "M.No", "mno4", objTdll.FNReadResource(strPageName + "_mno4", strlang, "CAPTION"))
            ' The borrower, co-borrower, mortgagor and guarantor blocks reuse the same English
            ' captions, such as "S/D/W/O", "Business Address" and "Residence Address". Only the
            ' keys tell them apart, so each block can be captioned separately.
            LTXTCoSwdo.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "CoSwdo", objTdll.FNReadResource(strPageName + "_CoSwdo", strlang, "CAPTION"))
            LTXTCoName.Text = FnAsgnCaptn(xmlDoc, "CoBorrower Name", "CoName", objTdll.FNReadResource(strPageName + "_CoName", strlang, "CAPTION"))
            LTXTCoBusAdd.Text = FnAsgnCaptn(xmlDoc, "Business Address", "CoBusAdd", objTdll.FNReadResource(strPageName + "_CoBusAdd", strlang, "CAPTION"))
            LTXTCoResAdd.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "CoResAdd", objTdll.FNReadResource(strPageName + "_CoResAdd", strlang, "CAPTION"))
            ' To rename a caption in another language, edit the resource under the key suffix
            ' shown here, such as "_MoName". Editing the control name or the English text does not
            ' change the lookup.
            LTXTMoName.Text = FnAsgnCaptn(xmlDoc, "MortgagorName", "MoName", objTdll.FNReadResource(strPageName + "_MoName", strlang, "CAPTION"))
            LTXTMoMno.Text = FnAsgnCaptn(xmlDoc, "Mno", "MoMno", objTdll.FNReadResource(strPageName + "_MoMno", strlang, "CAPTION"))
            LTXTMoSwdo.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "MoSwdo", objTdll.FNReadResource(strPageName + "_MoSwdo", strlang, "CAPTION"))
            LTXTMoBusAdd.Text = FnAsgnCaptn(xmlDoc, "Business Address", "MoBusAdd", objTdll.FNReadResource(strPageName + "_MoBusAdd", strlang, "CAPTION"))
            LTXTMoResAdd.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "MoResAdd", objTdll.FNReadResource(strPageName + "_MoResAdd", strlang, "CAPTION"))
            LTXTGoName.Text = FnAsgnCaptn(xmlDoc, "Gurantor Name", "GoName", objTdll.FNReadResource(strPageName + "_GoName", strlang, "CAPTION"))
            LTXTGoMno.Text = FnAsgnCaptn(xmlDoc, "Mno", "GoMno", objTdll.FNReadResource(strPageName + "_GoMno", strlang, "CAPTION"))
            LTXTGoBusAdd.Text = FnAsgnCaptn(xmlDoc, "Business Address", "GoBusAdd", objTdll.FNReadResource(strPageName + "_GoBusAdd", strlang, "CAPTION"))
            LTXTGoResAdd.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "GoResAdd", objTdll.FNReadResource(strPageName + "_GoResAdd", strlang, "CAPTION"))
            LTXTGoSwdo.Text = FnAsgnCaptn(xmlDoc, "S/D/W/O", "GoSwdo", objTdll.FNReadResource(strPageName + "_GoSwdo", strlang, "CAPTION"))
            ' The pay-office, disbursement, document and mortgage captions that follow all use the
            ' same three-argument pattern. The key suffix alone decides which XML entry and
            ' resource are consulted.
            LTXTPayOffice.Text = FnAsgnCaptn(xmlDoc, "Pay Drawing Office", "PayOffice", objTdll.FNReadResource(strPageName + "_PayOffice", strlang, "CAPTION"))
            LTXTDesignation.Text = FnAsgnCaptn(xmlDoc, "Designation", "Designation", objTdll.FNReadResource(strPageName + "_Designation", strlang, "CAPTION"))
            LTXTAddress.Text = FnAsgnCaptn(xmlDoc, "Address", "Address", objTdll.FNReadResource(strPageName + "_Address", strlang, "CAPTION"))
            LTXTLSONo.Text = FnAsgnCaptn(xmlDoc, "LSO No", "LSONo", objTdll.FNReadResource(strPageName + "_LSONo", strlang, "CAPTION"))
            LTXTBranch.Text = FnAsgnCaptn(xmlDoc, "Branch", "Branch", objTdll.FNReadResource(strPageName + "_Branch", strlang, "CAPTION"))
            ' Date captions go to controls whose names end in "_TEXT". The key is just "Date" or
            ' "DocDate", not the full control name.
            LTTDDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date", "Date", objTdll.FNReadResource(strPageName + "_Date", strlang, "CAPTION"))
            LTXTAmount.Text = FnAsgnCaptn(xmlDoc, "Amount", "Amount", objTdll.FNReadResource(strPageName + "_Amount", strlang, "CAPTION"))
            LTXTROI.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "ROI", objTdll.FNReadResource(strPageName + "_ROI", strlang, "CAPTION"))
            LTXTPrdName.Text = FnAsgnCaptn(xmlDoc, "Product Name", "PrdName", objTdll.FNReadResource(strPageName + "_PrdName", strlang, "CAPTION"))
            LTTDDoRelease_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date of Release", "DoRelease", objTdll.FNReadResource(strPageName + "_DoRelease", strlang, "CAPTION"))
            LTXTPayAmt.Text = FnAsgnCaptn(xmlDoc, "Amount", "PayAmt", objTdll.FNReadResource(strPageName + "_PayAmt", strlang, "CAPTION"))
            LTTDDocDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date", "DocDate", objTdll.FNReadResource(strPageName + "_DocDate", strlang, "CAPTION"))
            LTXTMortType.Text = FnAsgnCaptn(xmlDoc, "Mortgage Type", "MortType", objTdll.FNReadResource(strPageName + "_MortType", strlang, "CAPTION"))
            LTTDMorDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Mortgage Date", "MorDate", objTdll.FNReadResource(strPageName + "_MorDate", strlang, "CAPTION"))
            ' LCBO-prefixed controls also receive their caption through the Text property, in the
            ' same way as the LTXT and LTTD labels.
            LCBOImmovable.Text = FnAsgnCaptn(xmlDoc, "Immovable", "Immovable", objTdll.FNReadResource(strPageName + "_Immovable", strlang, "CAPTION"))
            LTXTSNo.Text = FnAsgnCaptn(xmlDoc, "S.NO / D.No", "SNo", objTdll.FNReadResource(strPageName + "_SNo", strlang, "CAPTION"))
            LTXTStreet.Text = FnAsgnCaptn(xmlDoc, "Street", "Street", objTdll.FNReadResource(strPageName + "_Street", strlang, "CAPTION"))
            LTXTSRO.Text = FnAsgnCaptn(xmlDoc, "SRO", "SRO", objTdll.FNReadResource(strPageName + "_SRO", strlang, "CAPTION"))
            LTXTRoad.Text = FnAsgnCaptn(xmlDoc, "Road", "Road", objTdll.FNReadResource(strPageName + "_Road", strlang, "CAPTION"))
            LTXTArea.Text = FnAsgnCaptn(xmlDoc, "Area", "Area", objTdll.FNReadResource(strPageName + "_Area", strlang, "CAPTION"))
            LTXTTaluk.Text = FnAsgnCaptn(xmlDoc, "Taluk", "Taluk", objTdll.FNReadResource(strPageName + "_Taluk", strlang, "CAPTION"))
            LTXTExtent.Text = FnAsgnCaptn(xmlDoc, "Extent", "Extent", objTdll.FNReadResource(strPageName + "_Extent", strlang, "CAPTION"))
            LTXTMeasure.Text = FnAsgnCaptn(xmlDoc, "Measure", "Measure", objTdll.FNReadResource(strPageName + "_Measure", strlang, "CAPTION"))
            LTXTBoundaries.Text = FnAsgnCaptn(xmlDoc, "Boundaries", "Boundaries", objTdll.FNReadResource(strPageName + "_Boundaries", strlang, "CAPTION"))
            LTXTMovable.Text = FnAsgnCaptn(xmlDoc, "Movable", "Movable", objTdll.FNReadResource(strPageName + "_Movable", strlang, "CAPTION"))
            ' The three notice captions and their three acknowledgement captions are kept apart by
            ' keys "AckDetails", "AckDetails2" and "AckDetails3", even though the English text of
            ' each acknowledgement caption is the same.
            LTXTDemandNotice.Text = FnAsgnCaptn(xmlDoc, "Demand Notice -1", "DemandNotice", objTdll.FNReadResource(strPageName + "_DemandNotice", strlang, "CAPTION"))
            LTXTAckDetails.Text = FnAsgnCaptn(xmlDoc, "Ack.Details", "AckDetails", objTdll.FNReadResource(strPageName + "_AckDetails", strlang, "CAPTION"))
            LTXTRegNotice.Text = FnAsgnCaptn(xmlDoc, "Registered Notice - 2", "RegNotice", objTdll.FNReadResource(strPageName + "_RegNotice", strlang, "CAPTION"))
            LTXTAckDetails2.Text = FnAsgnCaptn(xmlDoc, "Ack.Details", "AckDetails2", objTdll.FNReadResource(strPageName + "_AckDetails2", strlang, "CAPTION"))
            LTXTForeclor.Text = FnAsgnCaptn(xmlDoc, "Foreclore/Expiry Notice -3", "Foreclor", objTdll.FNReadResource(strPageName + "_Foreclor", strlang, "CAPTION"))
            LTXTAckDetails3.Text = FnAsgnCaptn(xmlDoc, "Ack.Details", "AckDetails3", objTdll.FNReadResource(strPageName + "_AckDetails3", strlang, "CAPTION"))
            ' This control name has no "_TEXT" suffix, unlike the other LTTD date captions. Any
            ' code that relies on that suffix pattern must treat it separately.
            LTTDForeclosExpDt.Text = FnAsgnCaptn(xmlDoc, "Foreclosure/Expiry Date", "ForeclosExp", objTdll.FNReadResource(strPageName + "_ForeclosExp", strlang, "CAPTION"))
            LTTDDoPermission_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date of permission from CD", "DoPermission", objTdll.FNReadResource(strPageName + "_DoPermission", strlang, "CAPTION"))
            ' From here to the written-off check box, the caption key differs from the control's
            ' name. For example, LTTDDemandDt_TEXT is looked up under "FilingDt", so its resource
            ' key is strPageName + "_FilingDt".
            LTTDDemandDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Demand Notice Date", "FilingDt", objTdll.FNReadResource(strPageName + "_FilingDt", strlang, "CAPTION"))
            ' The demand-amount caption reads key "StateMentDt". Renaming that key would leave
            ' this control with whatever FnAsgnCaptn returns for an unknown entry.
            LTTCDemandAmt.Text = FnAsgnCaptn(xmlDoc, "Demand Notice Amount", "StateMentDt", objTdll.FNReadResource(strPageName + "_StateMentDt", strlang, "CAPTION"))
            LTTDAmountAsonDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Amount As on", "OthAmt", objTdll.FNReadResource(strPageName + "_OthAmt", strlang, "CAPTION"))
            ' The service-details caption is looked up under "HearingDt". The possession,
            ' affixture and publication captions below use the "ABJ" keys, in this order: ABJNo,
            ' ABJDate, ABJDetl, ABJOrderDt, ABJAmount.
            LTXTServiceDetl.Text = FnAsgnCaptn(xmlDoc, "Service Details/AckCard", "HearingDt", objTdll.FNReadResource(strPageName + "_HearingDt", strlang, "CAPTION"))
            LTTDPossessionDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Possession Notice Date", "ABJNo", objTdll.FNReadResource(strPageName + "_ABJNo", strlang, "CAPTION"))
            LTXTAffixturDetls.Text = FnAsgnCaptn(xmlDoc, "Affixture Details", "ABJDate", objTdll.FNReadResource(strPageName + "_ABJDate", strlang, "CAPTION"))
            LTTDPublicDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Publication Date", "ABJDetl", objTdll.FNReadResource(strPageName + "_ABJDetl", strlang, "CAPTION"))
            LTXTPublicDetails.Text = FnAsgnCaptn(xmlDoc, "Publication  Details", "ABJOrderDt", objTdll.FNReadResource(strPageName + "_ABJOrderDt", strlang, "CAPTION"))
            LTTDSaleNtcDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Sale Notice Date", "ABJAmount", objTdll.FNReadResource(strPageName + "_ABJAmount", strlang, "CAPTION"))
            ' The inspection date, sale date and second affixture captions use the "MP" keys MPNo,
            ' MPDt and MPDetl, in that order.
            LTTDInspectionDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date of Inspection", "MPNo", objTdll.FNReadResource(strPageName + "_MPNo", strlang, "CAPTION"))
            LTTDDtofSale_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date of Sale", "MPDt", objTdll.FNReadResource(strPageName + "_MPDt", strlang, "CAPTION"))
            LTXTAffixtureDetail.Text = FnAsgnCaptn(xmlDoc, "Affixture Details", "MPDetl", objTdll.FNReadResource(strPageName + "_MPDetl", strlang, "CAPTION"))
            ' The sale-confirmation, highest-bid and sale-certificate captions are read under
            ' "OrderDt", "AwardDt" and "AwrdAmount", and the written-off check box is read under
            ' "EPDate".
            LTXTSLConfirmationFVR.Text = FnAsgnCaptn(xmlDoc, "Sale Confirmation infavour OF", "OrderDt", objTdll.FNReadResource(strPageName + "_OrderDt", strlang, "CAPTION"))
            LTTCHBPurchasAmt.Text = FnAsgnCaptn(xmlDoc, "Highest bid/Purchase Amount", "AwardDt", objTdll.FNReadResource(strPageName + "_AwardDt", strlang, "CAPTION"))
            LTTDSLCertfiDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Sale Certificate Date", "AwrdAmount", objTdll.FNReadResource(strPageName + "_AwrdAmount", strlang, "CAPTION"))
            LCBOWrittenoff.Text = FnAsgnCaptn(xmlDoc, "Written OFF", "EPDate", objTdll.FNReadResource(strPageName + "_EPDate", strlang, "CAPTION"))
            ' From here on, the key again matches the control's name, for example "DOWritten" for
            ' LTTDDOWritten_TEXT.
            LTTDDOWritten_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date of Written OFF", "DOWritten", objTdll.FNReadResource(strPageName + "_DOWritten", strlang, "CAPTION"))
            LTXTWrittenAmt.Text = FnAsgnCaptn(xmlDoc, "Written off Amount", "WrittenAmt", objTdll.FNReadResource(strPageName + "_WrittenAmt", strlang, "CAPTION"))
            ' The four check boxes for legal cases, loan closure, withdrawal and pending status
            ' are captioned in the same way as labels, each under its own key.
            LCBOLegalcases.Text = FnAsgnCaptn(xmlDoc, "Legalcases Pending if Any", "Legalcases", objTdll.FNReadResource(strPageName + "_Legalcases", strlang, "CAPTION"))
            LCBOClosureLoan.Text = FnAsgnCaptn(xmlDoc, "Closure of Loan A/c", "ClosureLoan", objTdll.FNReadResource(strPageName + "_ClosureLoan", strlang, "CAPTION"))
            LCBOWithdrawal.Text = FnAsgnCaptn(xmlDoc, "Withdrawal", "Withdrawal", objTdll.FNReadResource(strPageName + "_Withdrawal", strlang, "CAPTION"))
            LCBOPendingSarfaesi.Text = FnAsgnCaptn(xmlDoc, "Whether pending under OP", "PendingSarfaesi", objTdll.FNReadResource(strPageName + "_PendingSarfaesi", strlang, "CAPTION"))
            ' The branch, product and account identifier captions use keys "BrID", "PrdID" and
            ' "AcctID", each joined to strPageName for the resource lookup.
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strPageName + "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strPageName + "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strPageName + "_AcctID", strlang, "CAPTION"))
            ' The visible English default here is "SRF No", while the key is "OpNo". Translations
            ' must therefore be stored under strPageName + "_OpNo".
            LTXTOpNo.Text = FnAsgnCaptn(xmlDoc, "SRF No", "OpNo", objTdll.FNReadResource(strPageName + "_OpNo", strlang, "CAPTION"))
            LTXTBroName.Text = FnAsgnCaptn(xmlDoc, "Borrower Name", "BroName", objTdll.FNReadResource(strPageName + "_BroName", strlang, "CAPTION"))
            ' The borrower's address captions use LADD-prefixed controls, and their keys
            ' "BoBusAdd" and "BoResAdd" are distinct from the Co, Mo and Go address keys above.
            LADDBoBusAdd.Text = FnAsgnCaptn(xmlDoc, "Business Address", "BoBusAdd", objTdll.FNReadResource(strPageName + "_BoBusAdd", strlang, "CAPTION"))
            LADDBoResAdd.Text = FnAsgnCaptn(xmlDoc, "Residence Address", "BoResAdd", objTdll.FNReadResource(strPageName + "_BoResAdd", strlang, "CAPTION"))
            LTXTStatus.Text = FnAsgnCaptn(xmlDoc, "Status", "Status", objTdll.FNReadResource(strPageName + "_Status", strlang, "CAPTION"))
            ' The GN_ controls carry the group headings. Their English default and key are the
            ' same word, such as "CoBorrowerName", so the raw key is the fallback text.
            LTXTGN_CoBorrowerName.Text = FnAsgnCaptn(xmlDoc, "CoBorrowerName", "CoBorrowerName", objTdll.FNReadResource(strPageName + "_CoBorrowerName", strlang, "CAPTION"))
            LTXTGN_MortgagorName.Text = FnAsgnCaptn(xmlDoc, "MortgagorName", "MortgagorName", objTdll.FNReadResource(strPageName + "_MortgagorName", strlang, "CAPTION"))
            LTXTGN_GurantorName.Text = FnAsgnCaptn(xmlDoc, "GurantorName", "GurantorName", objTdll.FNReadResource(strPageName + "_GurantorName", strlang, "CAPTION"))
            LTXTGN_PayDrawingDetl.Text = FnAsgnCaptn(xmlDoc, "PayDrawingDetl", "PayDrawingDetl", objTdll.FNReadResource(strPageName + "_PayDrawingDetl", strlang, "CAPTION"))
            LTXTGN_DisbursementDetl.Text = FnAsgnCaptn(xmlDoc, "DisbursementDetl", "DisbursementDetl", objTdll.FNReadResource(strPageName + "_DisbursementDetl", strlang, "CAPTION"))
            LTXTGN_DocumentDetl.Text = FnAsgnCaptn(xmlDoc, "DocumentDetl", "DocumentDetl", objTdll.FNReadResource(strPageName + "_DocumentDetl", strlang, "CAPTION"))
            LTXTGN_MortgageDetails.Text = FnAsgnCaptn(xmlDoc, "MortgageDetails", "MortgageDetails", objTdll.FNReadResource(strPageName + "_MortgageDetails", strlang, "CAPTION"))
            LTXTGN_PropertyDetls.Text = FnAsgnCaptn(xmlDoc, "PropertyDetls", "PropertyDetls", objTdll.FNReadResource(strPageName + "_PropertyDetls", strlang, "CAPTION"))
            ' The last assignment covers the "OtherDetls" heading. A control added to the page
            ' needs its own line in this style, or it keeps the text it already has.
            LTXTGN_OtherDetls.Text = FnAsgnCaptn(xmlDoc, "OtherDetls", "OtherDetls", objTdll.FNReadResource(strPageName + "_OtherDetls", strlang, "CAPTION"))

        Catch
            ' The bare Throw rethrows the original exception with its stack trace intact, so the
            ' caller sees exactly which lookup or assignment failed.
            Throw
        End Try
    End Sub


#End Region

End Class
