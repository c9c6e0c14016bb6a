' Declares the code-behind fields of an ASP.NET Web Forms page: the server controls bound to its
' markup, the helper objects its code calls, and the working state it keeps. ASP.NET creates a new
' instance of the page class for each request. Every field here is therefore rebuilt and
' reinitialized per request, and nothing set in a field survives a postback. Values that must
' cross postbacks have to travel in controls such as the hidden inputs. Field initializers run in
' declaration order while the instance is constructed, before the constructor body runs.
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Web.Mail
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web.UI.WebControls.DataGrid
Imports System.Web.UI.HtmlControls.HtmlTable
Imports System.Web.UI.HtmlControls.HtmlTableRow
Imports System.Web.UI.HtmlControls.HtmlTableCell
Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The control fields are Protected so the page class generated from the markup can assign the
    ''' matching server controls to them. They are WithEvents so that methods with Handles clauses
    ''' on these names receive the controls' events.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The HtmlInputHidden fields are posted back with the form. They are the page's way to carry
    ''' values such as messages, IDs and flags between requests, since ordinary fields reset each
    ''' time.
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
    Protected WithEvents HDNBrdid As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNBusnsDate As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' These labels sit beside the data-entry controls. They are separate controls from the inputs,
    ''' so their text can be set apart from the values.
    ''' </summary>
    Protected WithEvents LMULOriginalFile As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LMULRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDAs_On_Date_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDat_Of_ForClosure_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDat_Of_Handle_LAD_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDat_Of_Ho_Per_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNInt_Pen_Total As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNLoan_Amt_Sanctioned As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAccNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBDPSanRef As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch_ID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTNam_Of_Borrower As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTNam_Of_Product As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPre_Dues As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSI_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents MULOriginalFile As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The date fields use the TTDateWeb control type, unlike the plain ASP.NET TextBox fields.
    ''' Reading or setting their values goes through that control's own members.
    ''' </summary>
    Protected WithEvents TTDAs_On_Date As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_ForClosure As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_Handle_LAD As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_Ho_Per As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTNam_Of_Product As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSI_No As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The numeric and text entries use the TTtext control type. TXTNam_Of_Product is declared
    ''' further down with the same type, next to the DTXT TextBox fields.
    ''' </summary>
    Protected WithEvents TTNInt_Pen_Total As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNLoan_Amt_Sanctioned As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTAccNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBDPSanRef As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_ID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNam_Of_Borrower As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPre_Dues As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As Global.TTtext.FRW.TTtext
    Protected WithEvents VTTDAs_On_Date_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_ForClosure_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Handle_LAD_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Ho_Per_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBDPSanRef As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSI_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Label1 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBranch_ID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TXTNam_Of_Product As Global.TTtext.FRW.TTtext
    Protected WithEvents DTXTBranch_ID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTNam_Of_Product As Global.System.Web.UI.WebControls.TextBox

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' This must stay declared above StrSeperator. StrSeperator's initializer calls this object,
    ''' and initializers run in declaration order. Moving this below it would leave objUIFunctions
    ''' Nothing at that point and throw a NullReferenceException during construction.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Computed once per page instance from FnGetDelimiter with the key "GetIt", so it costs one
    ''' call per request. Any text later split or joined with this separator depends on what that
    ''' call returns.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    ''' <summary>
    ''' Created empty here, unlike dsFlds, which is only declared and stays Nothing until code
    ''' assigns it.
    ''' </summary>
    Dim dsXML As New DataSet()
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than an empty string. Code that appends or
    ''' parses error text begins from a well-formed element.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    ''' <summary>
    ''' Left Nothing, not an empty string, until assigned. Checks on it must allow for Nothing.
    ''' </summary>
    Dim StrRtnErrMsg As String

    Dim StrXmlCaption As String

    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Holds no DataSet until assigned. Using it before that raises a NullReferenceException.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' These framework helpers are constructed with every page instance, so each request gets its
    ''' own objects and none are shared between users.
    ''' </summary>
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity

    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared as an array of Collection with no size. It is Nothing until code allocates it, so
    ''' indexing it first fails.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New WELNONO.OM_INTACCTS.OM_SARPERREG

    ''' <summary>
    ''' IsChildPage, ActionTag and StrScrType get no initializer. The Boolean defaults to False and
    ''' the strings to Nothing for each request.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New THEMEPROCBSFRW.FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' Explicitly False per request. Setting it True in one request does not carry to the next.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' The page names are kept as strings here rather than inline. Code that builds navigation
    ''' targets for the view page and this add page can refer to one place.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_SARPERREG_View.aspx"
    Dim StrAddPageName As String = "UL_SARPERREG_Add.aspx"

    ''' <summary>
    ''' The constructor body is empty. The field initializers above still run as part of
    ''' constructing the instance, before this body.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
