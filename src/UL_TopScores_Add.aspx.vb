' Declares the server controls and page-level fields of the UL_TopScores_Add web page, and
' contains no page logic. The Protected WithEvents fields are filled by ASP.NET from controls in
' the markup that have the same ID, and WithEvents lets methods handle their events through
' Handles clauses. The other fields are built each time the page object is constructed, which
' ASP.NET does on every request, postbacks included, so their values do not survive from one
' request to the next. Field initializers run in the order they are written, and the delimiter
' field relies on that order.
Imports System.Data
Imports TTControl.ErrorDisplay
Imports TTDateWeb
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBS.SAM
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTXMLMessage
Imports TTVB6Control.clsVB6Interface
Imports System.Xml
Imports TTtext.FRW
Imports TTDataAccess.TTXmlDataAccess

Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "
    ''' <summary>
    ''' ASP.NET sets each of these fields from the markup control whose ID matches the field name;
    ''' if no control has that ID, the field stays Nothing and any use of it throws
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
    ''' The standard Xml web control renders an XML document, optionally passed through an XSLT
    ''' transform, straight into the page output.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An HtmlInputHidden renders as a hidden form input whose Value is posted back with the form,
    ''' so server code and client script can pass state to each other through it across postbacks.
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
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents CBOWheReject As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DTXTBranch As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LCBOWheReject As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LMULRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDPaymentDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNAmountSaction As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPercentge As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAwardGiven As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBoard As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTInstitName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTMarksObtain As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRank As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRepBy As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSlNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTStudName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTVouchrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTYrPass As Global.System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' TTDPaymentDt and the TTtext fields below use the custom control types from the imported
    ''' TTDateWeb and TTtext libraries rather than standard ASP.NET input controls.
    ''' </summary>
    Protected WithEvents TTDPaymentDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTBranch As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSlNo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNAmountSaction As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNPercentge As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTAwardGiven As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBoard As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBranch As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTInstitName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTMarksObtain As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTRank As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTRepBy As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSlNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTStudName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTVouchrNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTYrPass As Global.TTtext.FRW.TTtext
    Protected WithEvents VTTDPaymentDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An HtmlGenericControl gives server code access to a plain HTML element such as a div;
    ''' setting Visible to False leaves the element out of the rendered page entirely.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
#End Region

#Region "Global Declaration"
    ''' <summary>
    ''' Must stay declared above StrSeperator, because that field's initializer calls a method on
    ''' this object.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Filled when the page object is constructed, from the string FnGetDelimiter returns for
    ''' "GetIt". Visual Basic runs field initializers in textual order, so moving this line above
    ''' objUIFunctions would make the call run before that object exists.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    ''' <summary>
    ''' Created as an empty DataSet for every page instance, unlike dsFlds below.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string, so it is well-formed XML with
    ''' a single root element from the start.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Reset to False on every new page instance, so a True value set during one request does not
    ''' carry into the next postback.
    ''' </summary>
    Private blnAllowOverride As Boolean = False  'Check General Override

    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Has no New, so it is Nothing until something assigns it; reading its Tables before that
    ''' throws NullReferenceException.
    ''' </summary>
    Dim dsFlds As DataSet

    ''' <summary>
    ''' Every New here builds its helper object as part of constructing the page, on every request,
    ''' whether or not that request uses the helper.
    ''' </summary>
    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' An array of Collection declared without bounds, so the array itself is Nothing until it is
    ''' assigned or sized with ReDim, and each element of a sized array is Nothing until it is set.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_Topscores
    Dim IsChildPage As Boolean
    Dim ActionTag As String

#End Region
    Dim objErr As New ErrorHandler
    Dim objTdll As New StrManip
    Dim objEncoder As New Encoder
    ''' <summary>
    ''' Starts False on each request for the same reason as the other plain fields.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Page names are kept as string literals; StrAddPageName matches this page's own file name, so
    ''' renaming either .aspx file also means changing the matching value here.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_TopScores_View.aspx"
    Dim StrAddPageName As String = "UL_TopScores_Add.aspx"

End Class
