' Declares the server controls and request-level fields of an ASP.NET page for adding a rephase
' record. Every field initializer runs when the page object is created, so each request gets its
' own data-access, security, audit, error and encoding helpers. The delimiter, the error message
' container and the related page names are fixed there before any page event runs.
Imports System.Xml
Imports System.IO

Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTXMLMessage

Imports WELNONOFRW.FRW.TTErrorHandler.ErrorHandler

Imports WELNONOFRW.FRW.TTDeveloper.StrManip
Imports WELNONOFRW.FRW.TTDeveloper.Encoder
Imports WELNONO.OM_INTACCTS

Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

#Region "Controls on the web form  "
    '#---Controls on the web form  ---#
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' WithEvents lets these HTML buttons' click events be bound to handlers through Handles
    ''' clauses without adding delegates by hand.
    ''' </summary>
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Xml web controls render an XML document on the page, optionally through an XSL transform,
    ''' rather than holding input.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Hidden inputs send their value back on postback, so they carry state and error text between
    ''' browser and server.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '#---Labels for Caption---#

    '--#Textboxes
    Protected WithEvents VTXTProduct_Name As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These labels only display values and post nothing back.
    ''' </summary>
    Protected WithEvents VTXTRephase_Period As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSI_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
#End Region

#Region " Web Form Designer Generated Code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object
#End Region

#Region "Page Variables"
    '#---Common.xml file objects---#
    Dim objUIFunctions As New clsUIFunctions()
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay above this line or
    ''' the call would hit a Nothing reference.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    '#---Common.xml file objects---#
    Dim strlang As String
    ''' <summary>
    ''' Starts as an empty DataSet with no tables.
    ''' </summary>
    Dim dsXML As New DataSet

    '#---Error Handling objects---#
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Overriding stays off unless code sets it later in the request.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    '#---Xml related---#
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    '#---All Class files---#
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    ''' <summary>
    ''' Each of these helpers is a new instance per page object and is not shared between requests.
    ''' </summary>
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New clsXMLMessage

    Dim ObjOmMgr As New WELNONO.OM_MainPage '#--Added on 19032008----#

    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    ''' <summary>
    ''' The page's operations object is of type OM_RephaseReg.
    ''' </summary>
    Dim objOMan As New WELNONO.OM_INTACCTS.OM_RephaseReg
    Dim IsChildPage As Boolean

    Dim ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' Starts False, so the page is treated as having no child page until code changes it.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    '#-----Added on 19032008-----#
    Dim StrOpenPageName As String = "UL_RephaseReg_View.aspx"
    ''' <summary>
    ''' This name matches this page's own file, while StrOpenPageName names the matching view page.
    ''' </summary>
    Dim StrAddPageName As String = "UL_RephaseReg_Add.aspx"
#End Region

End Class
