' Declares the server-side fields for an ASP.NET web form: buttons, hidden inputs, labels, table
' cells, drop-down lists, grids, and text and date controls. Each control field is held
' WithEvents, so handlers can attach to its events with Handles clauses. The hidden inputs carry
' string values between browser and server, because their Value is posted back with the form and
' client script can set it. A few private fields at the end hold strings, a DataSet and an
' audit-trail array for the page's logic. ASP.NET builds a new Page instance for each request, so
' none of these fields keeps its value into the next request.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Math
Imports THEMEPROCBS.SAM
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBS.DAL_THEMEPROCBS
Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET assigns each WithEvents field the runat=server control whose id matches the field
    ''' name. A field with no matching control stays Nothing, and code that reads it then throws a
    ''' NullReferenceException.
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
    ''' The Xml web control renders an XML document, optionally through an XSLT transform. It writes
    ''' nothing until a document source is set.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An HtmlInputHidden is not shown to the user, but its Value round-trips: the browser posts it
    ''' with the form and the server reads it on the next request. Whatever string arrives in the
    ''' post is what the server sees.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Unlike the hidden inputs, HtmlInputText renders a visible text box, and its Value is
    ''' likewise read from the posted form.
    ''' </summary>
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These table cells let server code fill a cell through InnerText or InnerHtml. InnerText is
    ''' HTML-encoded when rendered, while InnerHtml is written out exactly as given.
    ''' </summary>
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
    ''' A Label renders its Text inside a span. The Text is kept in view state, so a value set on
    ''' one request still shows after a postback unless view state is turned off.
    ''' </summary>
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ADDBoBusAdd As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDBoResAdd As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDDocument As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdCoBorrower As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdDisburseDetl As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdDocument As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdMortDetl As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdPropertyDetl As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDgurantor As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDMortgagor As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' A DropDownList keeps its items in view state across postbacks, so they need not be reloaded
    ''' on every request. SelectedIndex is -1 when the list holds no items.
    ''' </summary>
    Protected WithEvents CBOImmovable As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPendingSarfaesi As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOWrittenoff As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' A TextBox takes its Text from the posted form value on each postback, so what the user typed
    ''' survives the round trip.
    ''' </summary>
    Protected WithEvents DTXTBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTPrdID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents GRDDocument As Global.THEMEPROCBS.Grid
    Protected WithEvents GRDGrdCoBorrower As Global.THEMEPROCBS.Grid
    Protected WithEvents GRDGrdDisburseDetl As Global.THEMEPROCBS.Grid
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlGenericControl stands for a runat=server element with no more specific control class,
    ''' such as a div. Setting Visible to False leaves the element and all its children out of the
    ''' output.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents CBODocument As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents LCBODocument As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBoMno As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTBoMno As Global.TTtext.FRW.TTtext
    Protected WithEvents TTDDemandDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTCDemandAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTDAmountAsonDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TXTServiceDetl As Global.TTtext.FRW.TTtext
    Protected WithEvents TTDPossessionDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TXTAffixturDetls As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPublicDetails As Global.TTtext.FRW.TTtext
    Protected WithEvents TTDSaleNtcDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDInspectionDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDtofSale As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TXTAffixtureDetail As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSLConfirmationFVR As Global.TTtext.FRW.TTtext
    Protected WithEvents TTCHBPurchasAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTDSLCertfiDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDPublicDt As Global.TTDateWeb.TTControl.TTDateWeb
    ''' <summary>
    ''' Setting any of these labels' Visible to False removes it from the rendered HTML altogether,
    ''' not just from view. Client script then cannot find it by id.
    ''' </summary>
    Protected WithEvents LTTDDemandDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTCDemandAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDAmountAsonDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTServiceDetl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDPossessionDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAffixturDetls As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDPublicDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPublicDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDSaleNtcDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDInspectionDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDtofSale_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAffixtureDetail As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSLConfirmationFVR As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTCHBPurchasAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDSLCertfiDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDemandDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDAmountAsonDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDPossessionDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDPublicDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDSaleNtcDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInspectionDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDtofSale_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDSLCertfiDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CBOLegalcases As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents LCBOLegalcases As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTTDForeclosExpDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTDForeclosExpDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents VTTDForeclosExpDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCBOClosureLoan As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCBOWithdrawal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CBOClosureLoan As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOWithdrawal As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents LTTDPublicDt1_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPublicDetails1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDPublicDt1_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTDPublicDt1 As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TXTPublicDetails1 As Global.TTtext.FRW.TTtext

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Dim at class level makes the field Private. The string starts as Nothing, not as an empty
    ''' string, so calling a method such as Length on it throws until it is assigned.
    ''' </summary>
    Dim strlang As String

    ''For XMLs
    Private StrRtnErrMsg As String
    ''' <summary>
    ''' Also Nothing until assigned. Joining Nothing with the &amp; operator yields just the other
    ''' operand, so building a string onto this field does not throw.
    ''' </summary>
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    ''' <summary>
    ''' The DataSet is Nothing until code creates or fills one. Like the other fields here, it lasts
    ''' only for the current request.
    ''' </summary>
    Private dsFlds As DataSet

    ''For Audit trail
    ''' <summary>
    ''' The array has no bounds yet, so it is Nothing until it is ReDim'd. After a ReDim its
    ''' elements are still Nothing. Microsoft.VisualBasic.Collection indexes from 1, not 0.
    ''' </summary>
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' Unlike the posted hidden inputs above, this string lasts only for the current request and
    ''' starts as Nothing each time.
    ''' </summary>
    Private StrScrType As String

    'Objecct Header declaration
    ''' <summary>
    ''' This is False at the start of each request. A value set on an earlier request is not kept.
    ''' </summary>
    Dim IsChildPage As Boolean
    ''' <summary>
    ''' A Private string that is Nothing until set. VB's = operator treats Nothing as equal to an
    ''' empty string, so a comparison with = does not throw, but a method call on the unset field
    ''' does.
    ''' </summary>
    Dim ActionTag As String
End Class
