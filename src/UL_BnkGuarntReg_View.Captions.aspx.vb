' Fills the text of every caption label on the bank guarantee register page, for both the view and
' modify layouts. ProcAsgnValToCaptn first derives a page name from the hidden query-string field.
' For each label it then calls FnAsgnCaptn with the XML document, an English default text, a field
' key and a resource string read for the current language. The labels are set one after another in
' a fixed order, and any exception goes back to the caller unchanged.
Imports System.Web.UI
Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' xmlDoc is passed by reference and handed on to every FnAsgnCaptn call; this method never
    ''' reassigns it.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)


        Try
            'One caption Procedure for both View and Modify

            Dim lstrReplacePageName As String

            ' The page name is the prefix of every resource key below, which lets one routine
            ' serve more than one page; for a page name of "P", the Branch ID caption is read
            ' under the key "P_BrID".
            lstrReplacePageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' Every call follows the same pattern: the English default, then the field key, then a
            ' resource string looked up under page name plus underscore plus that same key, always
            ' with strlang and the "CAPTION" type.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bank Guarantee Register", "PGCaption", objTdll.FNReadResource(lstrReplacePageName & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(lstrReplacePageName & "_BrID", strlang, "CAPTION"))
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(lstrReplacePageName & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(lstrReplacePageName & "_AcctID", strlang, "CAPTION"))
            LVLBCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(lstrReplacePageName & "_CusID", strlang, "CAPTION"))
            LVLBBnkGuarntName.Text = FnAsgnCaptn(xmlDoc, "Bank Guarantee Name", "BnkGuarntName", objTdll.FNReadResource(lstrReplacePageName & "_BnkGuarntName", strlang, "CAPTION"))
            LVLBBeneficiaryName.Text = FnAsgnCaptn(xmlDoc, "Beneficiary Name", "BeneficiaryName", objTdll.FNReadResource(lstrReplacePageName & "_BeneficiaryName", strlang, "CAPTION"))
            LVLBAmtofGuarnt.Text = FnAsgnCaptn(xmlDoc, "Amount of Guarantee", "AmtofGuarnt", objTdll.FNReadResource(lstrReplacePageName & "_AmtofGuarnt", strlang, "CAPTION"))
            LVLBDOIofGuarnt.Text = FnAsgnCaptn(xmlDoc, "DOI of Guarantee", "DOIofGuarnt", objTdll.FNReadResource(lstrReplacePageName & "_DOIofGuarnt", strlang, "CAPTION"))
            LVLBPeriodofGuarnt.Text = FnAsgnCaptn(xmlDoc, "Period of Guarantee", "PeriodofGuarnt", objTdll.FNReadResource(lstrReplacePageName & "_PeriodofGuarnt", strlang, "CAPTION"))
            LVLBDueDateOfGuarnt.Text = FnAsgnCaptn(xmlDoc, "Due Date Of Guarantee", "DueDateOfGuarnt", objTdll.FNReadResource(lstrReplacePageName & "_DueDateOfGuarnt", strlang, "CAPTION"))
            LVLBAmtofGuarntFeePaid.Text = FnAsgnCaptn(xmlDoc, "Amount of Guarantee Fee Paid", "AmtofGuarntFeePaid", objTdll.FNReadResource(lstrReplacePageName & "_AmtofGuarntFeePaid", strlang, "CAPTION"))
            LVLBCashMargin.Text = FnAsgnCaptn(xmlDoc, "Cash Margin", "CashMargin", objTdll.FNReadResource(lstrReplacePageName & "_CashMargin", strlang, "CAPTION"))
            LMULCollateralSecurity.Text = FnAsgnCaptn(xmlDoc, "Collateral Security", "CollateralSecurity", objTdll.FNReadResource(lstrReplacePageName & "_CollateralSecurity", strlang, "CAPTION"))
            LVLBReqReceivedfrmcustDate.Text = FnAsgnCaptn(xmlDoc, "Requisition Received From Customer Date", "ReqReceivedfrmcustDate", objTdll.FNReadResource(lstrReplacePageName & "_ReqReceivedfrmcustDate", strlang, "CAPTION"))
            LMULRemark.Text = FnAsgnCaptn(xmlDoc, "Remark", "Remark", objTdll.FNReadResource(lstrReplacePageName & "_Remark", strlang, "CAPTION"))
            LCHKissueofletterofGuarntReview.Text = FnAsgnCaptn(xmlDoc, "Issue of letter of Guarnt Review", "issueofletterofGuarntReview", objTdll.FNReadResource(lstrReplacePageName & "_issueofletterofGuarntReview", strlang, "CAPTION"))
            LVLBStatus.Text = FnAsgnCaptn(xmlDoc, "Status", "Status", objTdll.FNReadResource(lstrReplacePageName & "_Status", strlang, "CAPTION"))
            LVLBCollectingbackGuarntdeedDate.Text = FnAsgnCaptn(xmlDoc, "Collecting back Guarnt deed Date", "CollectingbackGuarntdeedDate", objTdll.FNReadResource(lstrReplacePageName & "_CollectingbackGuarntdeedDate", strlang, "CAPTION"))
            LMULDocuments.Text = FnAsgnCaptn(xmlDoc, "Documents", "Documents", objTdll.FNReadResource(lstrReplacePageName & "_Documents", strlang, "CAPTION"))
            ' For HOOrder and WhetherGovt the English default is the bare key, with no spaces
            ' added.
            LTXTHOOrder.Text = FnAsgnCaptn(xmlDoc, "HOOrder", "HOOrder", objTdll.FNReadResource(lstrReplacePageName & "_HOOrder", strlang, "CAPTION"))
            LCHKWhetherGovt.Text = FnAsgnCaptn(xmlDoc, "WhetherGovt", "WhetherGovt", objTdll.FNReadResource(lstrReplacePageName & "_WhetherGovt", strlang, "CAPTION"))

            ' The three group headings use the same pattern as the field captions, with keys
            ' GuaranteeDetails, OtherDetails and AccountDetails.
            LTXTGN_GuaranteeDetails.Text = FnAsgnCaptn(xmlDoc, "GuaranteeDetails", "GuaranteeDetails", objTdll.FNReadResource(lstrReplacePageName & "_GuaranteeDetails", strlang, "CAPTION"))
            LTXTGN_OtherDetails.Text = FnAsgnCaptn(xmlDoc, "OtherDetails", "OtherDetails", objTdll.FNReadResource(lstrReplacePageName & "_OtherDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(lstrReplacePageName & "_AccountDetails", strlang, "CAPTION"))

        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact, so a
            ' failure on one label stops the routine there and leaves every later label with its
            ' existing text.
            Throw
        Finally

        End Try

    End Sub


End Class
