' Declares the server-side handles for one page's buttons, hidden inputs, labels, table cells, XML
' blocks and div containers, plus private fields for a single request. The class is Partial and
' inherits Page, so ASP.NET joins it with the page markup and assigns each WithEvents field to the
' control whose ID matches the field name. Values that must survive a postback travel in the
' HtmlInputHidden fields, which the browser sends back with the form. The private fields at the
' end last for one request only, because ASP.NET builds a new page instance for each request.
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports System.Web.Services
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW.TTAuditTrail

Imports THEMEPROCBSFRW.FRW
Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Declaring these buttons WithEvents lets handler methods attach to their ServerClick event
    ''' with a Handles clause. A field is tied to its control only when its name equals the
    ''' control's ID in the markup, so renaming either side alone breaks that link.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Each Xml control renders an XML document into the page at its position, optionally passed
    ''' through an XSLT transform set on the control.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Hidden inputs hold their Value in the posted form and return it on each postback. The value
    ''' is always a string, so numbers or flags kept here must be parsed when read, and anything
    ''' assigned server-side is visible in the rendered page.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Table cells are filled through InnerText or InnerHtml; InnerText is HTML-encoded on output,
    ''' while InnerHtml is written as given.
    ''' </summary>
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell
    ''' <summary>
    ''' sbProcess is a Label, while the sb-prefixed fields around it are table cells, so it is set
    ''' through Text rather than InnerText or InnerHtml.
    ''' </summary>
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' The business-address buttons start without a numeric suffix and then run 2 to 4, while the
    ''' residence-address buttons run 1 to 4. Any code that builds these IDs from a loop index must
    ''' allow for that difference.
    ''' </summary>
    Protected WithEvents ADDbusinessaddress As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDbusinessaddress2 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDbusinessaddress3 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDbusinessaddress4 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDresidenceaddress1 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDresidenceaddress2 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDresidenceaddress3 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDresidenceaddress4 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Buttons in the btnAddToGRD series match field names by the exact suffix, including its
    ''' spelling, so markup and code must agree character for character.
    ''' </summary>
    Protected WithEvents btnAddToGRDcoborrowername As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDdisbursementdetails As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDdocumentslist As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDgurantorname As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These Labels are filled through their Text property. A label whose Text is never set renders
    ''' with the text given in the markup, or empty if there is none.
    ''' </summary>
    Protected WithEvents VTTDdateofdoc_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDdateofpermission_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDdateofrelease1_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDdateofwrittenoff_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDepdate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDfillingdate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDmortgagedate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDmpdate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDorderdate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDpublicationdate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDsalecertificatedate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDsaledate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDstatement_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTloanno As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTmno2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTmno3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTmno4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTsdwo2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTsdwo3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTsdwo4 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Caption labels for the page and its sections. Setting Visible to False on one of them
    ''' removes it from the rendered output entirely rather than hiding it with a style.
    ''' </summary>
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_COBorrowerName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MortgagorName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_GurantorName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_PayDrawingOffice As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DisbursementDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DocumentsList As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MortgageDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_PropertyDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_OtherDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Server-side divs. Setting Visible to False omits the div and all its children from the
    ''' response, while changing a style attribute only hides it in the browser.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start as Nothing or False. They hold
    ''' nothing from an earlier request.
    ''' </summary>
    Dim strlang As String
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' dsFlds is Nothing until some code assigns a DataSet, so reading its tables first would raise
    ''' a NullReferenceException.
    ''' </summary>
    Dim dsFlds As DataSet

    ''' <summary>
    ''' The array has no bounds and stays Nothing until ReDim sizes it. Each element is then Nothing
    ''' until a New Collection is assigned, and a Visual Basic Collection indexes its items from 1,
    ''' not 0.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    ''' <summary>
    ''' IsChildPage defaults to False on every request unless code sets it again.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String
End Class
