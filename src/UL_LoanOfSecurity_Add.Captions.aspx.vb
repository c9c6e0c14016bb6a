' Fills the text of the page's label and button controls with captions. For each control,
' ProcAsgnValToCaptn passes FnAsgnCaptn the caller's XML document, a literal caption, a key, and
' the result of a resource lookup. That lookup's name is built from a page name, read from a
' hidden field, and it also takes the strlang field. So the hidden field and strlang must hold
' their values before the method is called.
Imports System.Xml
Imports WELNONOFRW.FRW
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.UI.HtmlControls
Partial Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Language value passed unchanged to every resource lookup in ProcAsgnValToCaptn; this file
    ''' only reads it, so whatever it holds at call time is what each lookup receives.
    ''' </summary>
    Dim strlang As String

#Region "Page Specific Functions"

    ''' <summary>
    ''' xmlDoc is only passed through to each FnAsgnCaptn call and is never reassigned here.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try

            ' The page name is taken from the hidden field's value using the PgNm selector and
            ' becomes the prefix of every resource name below.
            Dim strPageName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, WELNONOFRW.FRW.PageHdnVal.PgNm)
            'Populate Captions

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Loan On Security", "PGCaption", objTdll.FNReadResource(strPageName & "_PGCaption", strlang, "CAPTION"))
            ' Every assignment follows one pattern: the resource name is the page name, an
            ' underscore and the third argument, read under the "CAPTION" category. For a page
            ' name P, this line looks up "P_LODNo".
            LTXTLODNo.Text = FnAsgnCaptn(xmlDoc, "LODNo", "LODNo", objTdll.FNReadResource(strPageName & "_LODNo", strlang, "CAPTION"))
            LADDAddress.Text = FnAsgnCaptn(xmlDoc, "Address", "Address", objTdll.FNReadResource(strPageName & "_Address", strlang, "CAPTION"))
            LBTNBTNInterestParameters.Text = FnAsgnCaptn(xmlDoc, "InterestParameters", "BTNInterestParameters", objTdll.FNReadResource(strPageName & "_BTNInterestParameters", strlang, "CAPTION"))
            LTXTLienBrID.Text = FnAsgnCaptn(xmlDoc, "BrID", "LienBrID", objTdll.FNReadResource(strPageName & "_LienBrID", strlang, "CAPTION"))
            LTXTLienPrdID.Text = FnAsgnCaptn(xmlDoc, "PrdID", "LienPrdID", objTdll.FNReadResource(strPageName & "_LienPrdID", strlang, "CAPTION"))
            LTXTLienAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "LienAcctID", objTdll.FNReadResource(strPageName & "_LienAcctID", strlang, "CAPTION"))
            LTXTLienLoanAmount.Text = FnAsgnCaptn(xmlDoc, "DepositAmount", "LienLoanAmount", objTdll.FNReadResource(strPageName & "_LienLoanAmount", strlang, "CAPTION"))
            LTXTOpeningDate.Text = FnAsgnCaptn(xmlDoc, "OpeningDate", "OpeningDate", objTdll.FNReadResource(strPageName & "_OpeningDate", strlang, "CAPTION"))
            LTXTExpiryDate.Text = FnAsgnCaptn(xmlDoc, "ExpiryDate", "ExpiryDate", objTdll.FNReadResource(strPageName & "_ExpiryDate", strlang, "CAPTION"))
            LTXTLienROI.Text = FnAsgnCaptn(xmlDoc, "LienROI", "LienROI", objTdll.FNReadResource(strPageName & "_LienROI", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(strPageName & "_AcctID", strlang, "CAPTION"))
            LTXTBankName.Text = FnAsgnCaptn(xmlDoc, "Bank Name", "BankName", objTdll.FNReadResource(strPageName & "_BankName", strlang, "CAPTION"))
            LTXTBranchName.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "BranchName", objTdll.FNReadResource(strPageName & "_BranchName", strlang, "CAPTION"))
            LTTNLoanAmount.Text = FnAsgnCaptn(xmlDoc, "Loan Amount", "LoanAmount", objTdll.FNReadResource(strPageName & "_LoanAmount", strlang, "CAPTION"))
            LTTDDateOfSanction_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Sanction", "DateOfSanction", objTdll.FNReadResource(strPageName & "_DateOfSanction", strlang, "CAPTION"))
            LTTDDateOfExpiry_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Expiry", "DateOfExpiry", objTdll.FNReadResource(strPageName & "_DateOfExpiry", strlang, "CAPTION"))
            LTTNROI.Text = FnAsgnCaptn(xmlDoc, "Rate Of Interest", "ROI", objTdll.FNReadResource(strPageName & "_ROI", strlang, "CAPTION"))
            LTTDTransactionDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Transaction Date", "TransactionDate", objTdll.FNReadResource(strPageName & "_TransactionDate", strlang, "CAPTION"))
            LCBODODUnderLein.Text = FnAsgnCaptn(xmlDoc, "DODUnderLein", "DODUnderLein", objTdll.FNReadResource(strPageName & "_DODUnderLein", strlang, "CAPTION"))
            LTXTJVNO.Text = FnAsgnCaptn(xmlDoc, "JV NO", "JVNO", objTdll.FNReadResource(strPageName & "_JVNO", strlang, "CAPTION"))
            LTXTGN_SecurityDetails.Text = FnAsgnCaptn(xmlDoc, "SecurityDetails", "SecurityDetails", objTdll.FNReadResource(strPageName & "_SecurityDetails", strlang, "CAPTION"))
            LTXTGN_PurchaseDetails.Text = FnAsgnCaptn(xmlDoc, "LoanDetails", "PurchaseDetails", objTdll.FNReadResource(strPageName & "_PurchaseDetails", strlang, "CAPTION"))
            LTXTGN_LienDetails.Text = FnAsgnCaptn(xmlDoc, "LienDetails", "LienDetails", objTdll.FNReadResource(strPageName & "_LienDetails", strlang, "CAPTION"))

        Catch
            ' A bare Throw rethrows the original exception with its stack trace. Controls assigned
            ' before the failure keep their new text, and later ones keep their old text.
            Throw
        End Try
    End Sub

#End Region

End Class
