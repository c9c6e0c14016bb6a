' Holds the per-instance state of an ASP.NET page: helper and data-access objects, default strings
' and flags, and the server control fields the page markup binds to. Field initializers run in
' declaration order each time an instance is built, before the empty constructor's body. Several
' initializers depend on earlier fields, so the order of declarations matters. Nothing here reads
' or writes the controls; they are only declared for the class's other code to use.
#Region "Namespace"
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Text
Imports System.Xml
Imports TTControl
Imports WELNONO.SAM
Imports System.Data
Imports WELNONO.DAL_WELNONO.clsWELNONO
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.clsBaseDouble
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web
Imports System.Web.HttpContext
Imports System.Xml.Xsl
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.OM_INTACCTS
Imports WELNONOFRW
#End Region


Partial Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page

#Region "Add Verify UNILOANS "

#Region " Variable Declarations now...  "
    ''' <summary>
    ''' Must stay above StrSeperator, because that field's initializer calls this object and VB runs
    ''' field initializers top to bottom; moving it below would make the call run on Nothing and
    ''' throw.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Computed once per page instance at construction, not per request step, so any later change
    ''' to the delimiter source does not reach an instance already built.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt") 'to set Seperator
    Dim strlang As String

    ''' <summary>
    ''' Starts as an empty DataSet with no tables, unlike dsFlds, which stays Nothing until
    ''' something assigns it.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an ERRMSG XML element with no content, so code that appends or parses messages
    ''' always has a root element to work with.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Override is off by default and only code that sets this flag turns it on.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Private StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared as an array with no size, so it is Nothing until assigned and indexing it before
    ''' then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_INTACCTS.OM_BDPSANC
    ''' <summary>
    ''' Defaults to False, as does blnHasChildPage below; ActionTag and StrScrType likewise start as
    ''' Nothing.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New TTErrorHandler.ErrorHandler
    Dim objTdll As New TTDeveloper.StrManip
    Dim objEncoder As New TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Names the companion View page; StrAddPageName below names this page's own file, so both must
    ''' track renames of the .aspx files.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BDPSANC_View.aspx"
    Dim StrAddPageName As String = "UL_BDPSANC_Add.aspx"
#End Region

    ''' <summary>
    ''' Body is empty; all New objects declared above are created for each instance before this body
    ''' runs.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' For these Protected fields, ASP.NET assigns the control whose ID matches the field name, so
    ''' renaming a field without its control ID leaves the field Nothing at run time; WithEvents
    ''' lets methods attach to their events with Handles.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlInputHidden values are posted back with the form, so these fields carry values between
    ''' browser and server across round trips.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    Protected WithEvents tdMenuPath As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbProcess As System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNHDBRID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNHddnBusdt As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Each input below has a caption Label prefixed L and, except MULRemarks, a second Label
    ''' prefixed V sharing its name; the two date inputs' labels add a _TEXT suffix, as in
    ''' LTTDDate_Of_Receipt_TEXT.
    ''' </summary>
    Protected WithEvents LMULRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDVerified_On_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNAmount As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNNo_Of_Ac_Sanctioned As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch_Name As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTMonthName As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSI_No As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTYearName As System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Custom date controls from the TTDateWeb library, unlike the TTtext boxes used for the number
    ''' and text inputs.
    ''' </summary>
    Protected WithEvents TTDDate_Of_Receipt As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDVerified_On As TTDateWeb.TTControl.TTDateWeb
    ''' <summary>
    ''' Buttons pairing by name with TXTBranch_Name and TXTSI_No; only those two text inputs have
    ''' such a button.
    ''' </summary>
    Protected WithEvents TTFTXTBranch_Name As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSI_No As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNAmount As TTtext.FRW.TTtext
    Protected WithEvents TTNNo_Of_Ac_Sanctioned As TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_Name As TTtext.FRW.TTtext
    Protected WithEvents TXTMonthName As TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As TTtext.FRW.TTtext
    Protected WithEvents TXTYearName As TTtext.FRW.TTtext
    Protected WithEvents VTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDVerified_On_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAmount As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNNo_Of_Ac_Sanctioned As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBranch_Name As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTMonthName As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSI_No As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTYearName As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Generic HTML containers, so code can show, hide or fill whole sections of the page at once.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
#End Region

#End Region

End Class
