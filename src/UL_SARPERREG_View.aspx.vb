' Declares the fields behind a web page. Helper and data-access objects are created when the page
' instance is constructed. Working state is kept alongside them: a separator, an error-message XML
' string, override and child-page flags, and two page file names. The page's server controls are
' also declared here and bound to the markup. Fifteen input fields each pair with a label that has
' the same name suffix.
Imports System.Web.UI
Imports System.Web.UI.Page
Imports THEMEPROCBSFRW.FRW
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Xml
Imports System.Xml.XPath
Imports Microsoft.VisualBasic

Partial Public Class UL_SARPERREG_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "   Page Level Variables"
    ''' <summary>
    ''' This must stay declared above StrSeperator. Instance field initializers run in declaration
    ''' order, so moving it below would leave it Nothing when FnGetDelimiter is called, and
    ''' construction would throw a NullReferenceException. A class-level Dim is Private.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This is set once per instance from FnGetDelimiter called with "GetIt". ASP.NET builds a new
    ''' page object for each request, so this call repeats on every request.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    ''' <summary>
    ''' This starts as an empty DataSet. By contrast, dsFlds below has no initializer and stays
    ''' Nothing until code assigns it, so reading dsFlds before then throws.
    ''' </summary>
    Private dsXML As New DataSet
    ''' <summary>
    ''' This starts as an ERRMSG element with no content rather than as Nothing, so it can be read
    ''' as XML straight away.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Private dsFlds As DataSet
    ''' <summary>
    ''' This and the other New-initialized objects belong to one page instance, so each request
    ''' works with its own set rather than with objects shared across requests.
    ''' </summary>
    Private objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Private ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Private objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' This is declared as an array of Collection with no bounds, so it is Nothing until an array
    ''' is assigned or dimensioned. Indexing it before that throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Private StrScrType As String
    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    Private IsChildPage As Boolean
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    Dim objOMan As New WELNONO.OM_INTACCTS.OM_SARPERREG
    ''' <summary>
    ''' Like blnAllowOverride, this defaults to False, so it stays off unless code on this instance
    ''' sets it.
    ''' </summary>
    Private blnHasChildPage As Boolean = False
    ''' <summary>
    ''' This holds this page's own file name. The next field names a sibling page that differs only
    ''' in the part after the last underscore.
    ''' </summary>
    Private StrOpenPageName As String = "UL_SARPERREG_View.aspx"
    Private StrAddPageName As String = "UL_SARPERREG_Add.aspx"
#End Region

#Region "Controls"
    ''' <summary>
    ''' These are declared WithEvents so handlers can attach through Handles clauses. As Protected
    ''' fields of the code-behind class, they are matched by ID to controls in the page markup, and
    ''' a field with no matching control stays Nothing.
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
    ''' Hidden inputs are rendered into the form and posted back. Values kept in them therefore
    ''' survive between requests, while the page object and its private fields are rebuilt each
    ''' time.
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

    ''' <summary>
    ''' Each LTXT label in this group has a TXT input with the same suffix below, giving fifteen
    ''' pairs. Renaming one side breaks the naming pattern that links them.
    ''' </summary>
    Protected WithEvents LTXTAccNo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAs_On_Date As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBDPSanRef As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch_ID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDat_Of_ForClosure As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDat_Of_Handle_LAD As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDat_Of_Ho_Per As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTInt_Pen_Total As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLoan_Amt_Sanctioned As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTNam_Of_Borrower As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTNam_Of_Product As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTOriginalFile As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPre_Dues As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSI_No As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These inputs use the TTtext type from the TTtext.FRW namespace, not a standard ASP.NET
    ''' TextBox, so their members and behaviour come from that type.
    ''' </summary>
    Protected WithEvents TXTAccNo As TTtext.FRW.TTtext
    Protected WithEvents TXTAs_On_Date As TTtext.FRW.TTtext
    Protected WithEvents TXTBDPSanRef As TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_ID As TTtext.FRW.TTtext
    Protected WithEvents TXTDat_Of_ForClosure As TTtext.FRW.TTtext
    Protected WithEvents TXTDat_Of_Handle_LAD As TTtext.FRW.TTtext
    Protected WithEvents TXTDat_Of_Ho_Per As TTtext.FRW.TTtext
    Protected WithEvents TXTInt_Pen_Total As TTtext.FRW.TTtext
    Protected WithEvents TXTLoan_Amt_Sanctioned As TTtext.FRW.TTtext
    Protected WithEvents TXTNam_Of_Borrower As TTtext.FRW.TTtext
    Protected WithEvents TXTNam_Of_Product As TTtext.FRW.TTtext
    Protected WithEvents TXTOriginalFile As TTtext.FRW.TTtext
    Protected WithEvents TXTPre_Dues As TTtext.FRW.TTtext
    Protected WithEvents TXTRemarks As TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As TTtext.FRW.TTtext
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

#End Region

    ''' <summary>
    ''' Visual Basic runs every field initializer of the variables region here, after the base Page
    ''' constructor and before this empty body. If any helper constructor or the delimiter call
    ''' fails, the page instance cannot be created.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
