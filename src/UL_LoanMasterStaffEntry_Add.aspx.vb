' Declares the server-side fields of an ASP.NET web form: a fixed set of markup controls, plus
' helper objects and working values that each page instance builds for itself. Field initializers
' run in the order they are written, each time a page instance is constructed, and they run before
' the empty constructor's body. ASP.NET creates a new Page object for each request, so every
' request gets fresh helpers, an empty DataSet and default flags. A helper that is created higher
' up can be used by a later initializer, and one field depends on this. The two page-name strings
' hold the file names of this page and of a separate view page.
Imports WELNONO.INTACCTS.OM
Imports System.Text

Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each WithEvents field is bound by name to the markup control whose ID matches it. WithEvents
    ''' lets methods declared with a Handles clause attach to the control's events. Protected access
    ''' lets the page class compiled from the markup, which derives from this class, assign the
    ''' control instance. If you rename a field, you must rename the control ID in the markup too,
    ''' or the field stays Nothing.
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
    ''' These are two standard Xml web controls, which render XML content into the page output.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' This Label control is referred to by its field name. Like the other controls, it is only
    ''' available once the page's control tree has been built, not while the field initializers
    ''' below are running.
    ''' </summary>
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Hidden inputs are posted back with the form. Values that browser-side script writes into
    ''' them can therefore be read on the server on the next postback, and server-set values reach
    ''' the browser in the rendered page.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' This plain HTML text input is posted back with the form like the hidden inputs, but the user
    ''' can see it.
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
    ''' <summary>
    ''' The table cells and labels from here on are server controls. Their content can be set from
    ''' server code before the page renders.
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
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' These DropDownList controls keep their items and selection across postbacks through view
    ''' state.
    ''' </summary>
    Protected WithEvents CBORecType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOVehType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents HDNOprbrid As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Label controls are declared from here onward, named after the input controls they sit
    ''' beside. These names are only field names and carry no binding beyond their matching markup
    ''' IDs.
    ''' </summary>
    Protected WithEvents LCBORecType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCBOVehType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LMULRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDIntRecStrtDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDLonDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDLonExpyDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDLSODte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDPrinRecStrtDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNIntInstAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNLonAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPrinInstAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTCity As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTIntRecPerd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLonAcctNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLonID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLonType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPhone As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPincode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPrinRecPerdDays As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPrinRecPerdMnths As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPrinRecPerdYrs As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRepayPerd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTState As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTStreet As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' MULRemarks is a standard multi-purpose TextBox. Its posted value is available on postback.
    ''' </summary>
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' These fields use the TTDateWeb control type from an external library. They are bound to
    ''' markup controls of the same ID, like the standard controls.
    ''' </summary>
    Protected WithEvents TTDIntRecStrtDte As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDLonDte As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDLonExpyDte As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDLSODte As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDPrinRecStrtDte As Global.TTDateWeb.TTControl.TTDateWeb
    ''' <summary>
    ''' The HtmlInputButton fields here are server-side buttons. Their ServerClick events can be
    ''' handled through WithEvents.
    ''' </summary>
    Protected WithEvents TTFTXTLonID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTLonType As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These fields use the TTtext type from an external library. Each one maps to a markup control
    ''' with the same ID.
    ''' </summary>
    Protected WithEvents TTNIntInstAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNLonAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNPrinInstAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTCity As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTIntRecPerd As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLonID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLonType As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPhone As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPincode As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrinRecPerdDays As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrinRecPerdMnths As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrinRecPerdYrs As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTRepayPerd As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTState As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTStreet As Global.TTtext.FRW.TTtext
    Protected WithEvents VCBORecType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDIntRecStrtDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDLonDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDLonExpyDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDLSODte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDPrinRecStrtDte_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPrinInstAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTLonAcctNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTLSONo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These are generic HTML elements (such as div) run as server controls. Server code can change
    ''' their attributes or visibility.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Button1 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTLonAcctNo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TXTLonAcctNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TTFTXTLSONo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNInterestRate As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LBTNInterestRate As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These hidden inputs carry values across postbacks in the same way as the other hidden
    ''' fields.
    ''' </summary>
    Protected WithEvents HDNROI As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNIntParam As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTXTMoratPrdDays As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTMoratPrdMnth As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTMoratPrdDays As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTMoratPrdMnth As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTLonType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTLonType As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LTXTLSONUM As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTLSONUM As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTLSONUM As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTLonID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLSONo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTLSONo As Global.TTtext.FRW.TTtext

    Private designerPlaceholderDeclaration As System.Object

#Region "************************Declaration***********************************"
    ''' <summary>
    ''' This must stay above StrSeperator. Field initializers run top to bottom, so if this line
    ''' moved below the next one, the FnGetDelimiter call would be made on Nothing and construction
    ''' would throw a NullReferenceException.
    ''' </summary>
    Dim objUIFunctions As clsUIFunctions = New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance, at construction, using the "GetIt"
    ''' argument. It is not fetched again during the request.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    ''' <summary>
    ''' Each page instance starts with a new, empty DataSet, so no table data carries over from one
    ''' request to the next through this field.
    ''' </summary>
    Dim dsXML As DataSet = New DataSet
    ''' <summary>
    ''' The working error message starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' This flag starts False for every page instance. It only changes if code sets it during the
    ''' request.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Unlike dsXML, this DataSet field has no initializer, so it is Nothing until it is assigned.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' Each of these helper objects is constructed along with the page, before the constructor body
    ''' runs. If any of their constructors throws, the page instance cannot be created and the
    ''' request fails.
    ''' </summary>
    Dim objAudTrl As WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial = New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As WELNONO.SAM.ClsSecurity = New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As DAL_WELNONO.clsWELNONO = New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage = New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    ''' <summary>
    ''' OM_MainPage and the other helpers are per-instance fields. They are not Shared, so
    ''' concurrent requests never share these objects through this class.
    ''' </summary>
    Dim ObjOmMgr As OM_MainPage = New OM_MainPage()
    ''' <summary>
    ''' ColnEntVar is an array of Collection with no initializer. It is Nothing until code assigns
    ''' an array, so indexing it first would throw.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    ''' <summary>
    ''' This helper is created along with the page, like the others above.
    ''' </summary>
    Dim objOMan As OM_LoanMasterEntry = New OM_LoanMasterEntry()
    ''' <summary>
    ''' These fields have no initializers, so they start at their default values: False for the
    ''' Boolean and Nothing for the String.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As WELNONOFRW.FRW.TTErrorHandler.ErrorHandler = New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As WELNONOFRW.FRW.TTDeveloper.StrManip = New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As WELNONOFRW.FRW.TTDeveloper.Encoder = New WELNONOFRW.FRW.TTDeveloper.Encoder


    ''' <summary>
    ''' This flag starts False for each page instance.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False

    ''' <summary>
    ''' StrAddPageName matches this class's own page file, while StrOpenPageName names a separate
    ''' view page. Both are plain strings set at construction, so renaming either .aspx file means
    ''' updating them here.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_LoanMasterStaffEntry_View.aspx"
    Dim StrAddPageName As String = "UL_LoanMasterStaffEntry_Add.aspx"

#End Region

    ''' <summary>
    ''' The constructor body is empty, but the field initializers above still run in this
    ''' constructor, right after the implicit base constructor call and before this body.
    ''' </summary>
    Public Sub New()

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


End Class
