' Fills in the visible caption of each label on the bank guarantee register add page. Every
' label's text comes from FnAsgnCaptn, which gets the XML document, a default English caption, a
' short key, and a resource value. The resource is looked up under the page prefix plus "_" plus
' that key, in language strlang and category "CAPTION". The method only sets label text and has no
' other effect on the page.
Imports TTDataAccess.DataAccess
Imports WELNONOFRW.FRW

Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' xmlDoc is passed ByRef, but this method never reassigns it. It is only handed on to each
    ''' FnAsgnCaptn call.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try

            Dim PageQryStr As String
            ' The value taken from the hidden field at index 1 becomes the prefix of every
            ' resource key. For example, if it is "P", the branch caption is read from resource
            ' "P_BrID".
            PageQryStr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' In each call, the resource key suffix is the same text as the second argument. A new
            ' caption needs that key in both places, or the lookup and the XML key will not match.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bank Guarantee Register", "PGCaption", objTdll.FNReadResource(PageQryStr & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(PageQryStr & "_BrID", strlang, "CAPTION"))
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(PageQryStr & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(PageQryStr & "_AcctID", strlang, "CAPTION"))
            LTXTCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(PageQryStr & "_CusID", strlang, "CAPTION"))
            LTXTBnkGuarntName.Text = FnAsgnCaptn(xmlDoc, "Applicant's Name", "BnkGuarntName", objTdll.FNReadResource(PageQryStr & "_BnkGuarntName", strlang, "CAPTION"))
            LTXTBeneficiaryName.Text = FnAsgnCaptn(xmlDoc, "Beneficiary Name", "BeneficiaryName", objTdll.FNReadResource(PageQryStr & "_BeneficiaryName", strlang, "CAPTION"))
            LTTNAmtofGuarnt.Text = FnAsgnCaptn(xmlDoc, "Amount of Guarantee", "AmtofGuarnt", objTdll.FNReadResource(PageQryStr & "_AmtofGuarnt", strlang, "CAPTION"))
            LTXTDOIofGuarnt.Text = FnAsgnCaptn(xmlDoc, "DOI of Guarantee", "DOIofGuarnt", objTdll.FNReadResource(PageQryStr & "_DOIofGuarnt", strlang, "CAPTION"))
            LTTNPeriodofGuarnt.Text = FnAsgnCaptn(xmlDoc, "Period of Guarantee in Months", "PeriodofGuarnt", objTdll.FNReadResource(PageQryStr & "_PeriodofGuarnt", strlang, "CAPTION"))
            LTTDDueDateOfGuarnt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Due Date Of Guarantee", "DueDateOfGuarnt", objTdll.FNReadResource(PageQryStr & "_DueDateOfGuarnt", strlang, "CAPTION"))
            LTTNAmtofGuarntFeePaid.Text = FnAsgnCaptn(xmlDoc, "Amount of Guarantee Fee Paid", "AmtofGuarntFeePaid", objTdll.FNReadResource(PageQryStr & "_AmtofGuarntFeePaid", strlang, "CAPTION"))
            LTTNCashMargin.Text = FnAsgnCaptn(xmlDoc, "Cash Margin", "CashMargin", objTdll.FNReadResource(PageQryStr & "_CashMargin", strlang, "CAPTION"))
            LMULCollateralSecurity.Text = FnAsgnCaptn(xmlDoc, "Collateral Security", "CollateralSecurity", objTdll.FNReadResource(PageQryStr & "_CollateralSecurity", strlang, "CAPTION"))
            LTTDReqReceivedfrmcustDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Requisition Received From Customer Date", "ReqReceivedfrmcustDate", objTdll.FNReadResource(PageQryStr & "_ReqReceivedfrmcustDate", strlang, "CAPTION"))
            LMULRemark.Text = FnAsgnCaptn(xmlDoc, "Remark", "Remark", objTdll.FNReadResource(PageQryStr & "_Remark", strlang, "CAPTION"))
            LCHKissueofletterofGuarntReview.Text = FnAsgnCaptn(xmlDoc, "Issue of letter of Guarnt Review", "issueofletterofGuarntReview", objTdll.FNReadResource(PageQryStr & "_issueofletterofGuarntReview", strlang, "CAPTION"))
            LCBOStatus.Text = FnAsgnCaptn(xmlDoc, "Status", "Status", objTdll.FNReadResource(PageQryStr & "_Status", strlang, "CAPTION"))
            LTTDCollectingbackGuarntdeedDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Collecting back Guarnt deed Date", "CollectingbackGuarntdeedDate", objTdll.FNReadResource(PageQryStr & "_CollectingbackGuarntdeedDate", strlang, "CAPTION"))
            LMULDocuments.Text = FnAsgnCaptn(xmlDoc, "Documents", "Documents", objTdll.FNReadResource(PageQryStr & "_Documents", strlang, "CAPTION"))
            LCHKIsRenewal.Text = FnAsgnCaptn(xmlDoc, "IsRenewal", "IsRenewal", objTdll.FNReadResource(PageQryStr & "_IsRenewal", strlang, "CAPTION"))
            ' The section heading labels carry "GN_" in their control names, but their keys drop
            ' it. So this heading is read as "AccountDetails", not "GN_AccountDetails".
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(PageQryStr & "_AccountDetails", strlang, "CAPTION"))
            LTXTGN_GuaranteeDetails.Text = FnAsgnCaptn(xmlDoc, "GuaranteeDetails", "GuaranteeDetails", objTdll.FNReadResource(PageQryStr & "_GuaranteeDetails", strlang, "CAPTION"))
            LTXTGN_OtherDetails.Text = FnAsgnCaptn(xmlDoc, "OtherDetails", "OtherDetails", objTdll.FNReadResource(PageQryStr & "_OtherDetails", strlang, "CAPTION"))
        Catch ex As Exception
            ' The bare Throw rethrows with the original stack trace. A failure in any caption
            ' stops the rest from being set, and labels assigned before it keep their new text.
            Throw
        End Try

    End Sub


End Class
