Option Strict On
Option Explicit On
Imports System.IO
Imports System.Xml
Imports System.DBNull
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.Security
Imports THEMEPROCBS.clsUIFunctions
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTDeveloper

Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports Microsoft.VisualBasic
Imports THEMEPROCBS.APPConstants
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports Core.TTError
Imports THEMEPROCBS.SAM
Imports THEMEPROCBSFRW.FRW.TTXMLMessage

Imports DAL_INTACCTS
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page

    '''<summary>
    '''btnChildMnu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnParent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnClose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnHome control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnLogout control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnExit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnHelp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnGetIt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Xml1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''Xml2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''msgvalue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnGHUHidden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''HDNCommon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnPageQryStrVal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScrType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgvalue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden


    ''' <summary>
    ''' Field initializers run in declaration order, so this object must stay above StrSeperator. If
    ''' it is moved below, the call on the next line runs against Nothing and construction fails.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once, when each page instance is created. ASP.NET creates a new
    ''' page instance for every request, so this call runs on every request.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''' <summary>
    ''' A new page instance per request means this DataSet and the other New objects below are never
    ''' shared between requests.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' This starts as an empty ERRMSG element, not an empty string, so code that reads it as XML
    ''' finds a root element even when no error has been added.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' This defaults to False, so overriding is off unless something sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrXmlCaption As String

    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Private StrScrType As String
    Private objOMan As New OM_FileReviewupto15lakhs
    ''' <summary>
    ''' Boolean fields default to False, so the page is treated as not a child page unless this is
    ''' set.
    ''' </summary>
    Private IsChildPage As Boolean
    ''' <summary>
    ''' This is Nothing, not an empty string, until it is assigned.
    ''' </summary>
    Private ActionTag As String

    Dim objErr As New ErrorHandler
    Dim objTdll As New StrManip
    Dim objEncoder As New Encoder

    Private blnHasChildPage As Boolean = False
    ''' <summary>
    ''' These names are plain strings. Renaming either .aspx file does not update them, so they must
    ''' be changed by hand to keep navigation working.
    ''' </summary>
    Private StrOpenPageName As String = "UL_FileReviewupto15lakhs_View.aspx"
    Private StrAddPageName As String = "UL_FileReviewupto15lakhs_Add.aspx"

    ''' <summary>
    ''' Field initializers run as part of this constructor, ahead of its empty body. Any object that
    ''' needs an earlier field must be declared after that field.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
#End Region

    Protected WithEvents TXTLSONo As TTtext.FRW.TTtext
    Protected WithEvents TXTNameOfGuarantor As TTtext.FRW.TTtext
    Protected WithEvents TXTNameOfTheParty As TTtext.FRW.TTtext
    Protected WithEvents TXTPrdID As TTtext.FRW.TTtext
    Protected WithEvents TXTRepaymentPerformance As TTtext.FRW.TTtext
    Protected WithEvents TXTSlNo As TTtext.FRW.TTtext
    Protected WithEvents TXTTotalDue As TTtext.FRW.TTtext
    ''' <summary>
    ''' The V-prefixed labels exist only for the branch, product and account fields and for the six
    ''' dates. Other inputs have an L-prefixed label but no V-prefixed one.
    ''' </summary>
    Protected WithEvents VTTDAsOnDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOFAvailment_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfPostSanctionVisitbyBranch_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfReview_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfSubmission_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDNewReviewDateOn_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' HDNHdnMenuID and HdnMenuID are separate fields, and each binds to its own control ID.
    ''' </summary>
    Protected WithEvents HDNHdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
End Class
