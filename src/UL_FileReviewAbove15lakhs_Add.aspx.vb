' Declares the fields of an ASP.NET Web Forms page class: server controls bound by ID from the
' page markup, plus helper objects, data sets and state strings held for the page's code. Each
' helper created with New, and the separator read from the UI helper, is built when the page
' instance is constructed. ASP.NET constructs a fresh page instance for every request, so none of
' these values carries over to a postback on its own. The constructor and the designer setup
' method are empty, so field initializers do all of the setup.
Imports System.Data.SqlClient
Imports TTDateWeb.TTCommon
Imports TTDateWeb.TTFunctions
Imports Theme
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTDeveloper

Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Protected WithEvents fields are assigned by ASP.NET to the markup controls whose IDs match
    ''' their names, and WithEvents lets Handles clauses attach to their events. Renaming a field
    ''' without renaming its markup ID leaves it Nothing.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Labels sharing an input's name with an L prefix sit beside those inputs, and the value is
    ''' shown in the labels rather than typed.
    ''' </summary>
    Protected WithEvents LTXTSlNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTToTalDue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTTypeOfMortgage As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTValue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents MULGeneralRemarks As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MULRepaymentPerformance As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Date-picker controls from the TTDateWeb library, one for each date the form collects.
    ''' </summary>
    Protected WithEvents TTDAsOnDate As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDateOfAvailment As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDateOfPostSanction As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDateOfReivew As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDateOfSubMission As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDNewReviewDateOn As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTPrdID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSlNo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Text inputs from the TTtext framework, one for each typed field of the record.
    ''' </summary>
    Protected WithEvents TXTAcctID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBalOs As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTComplianceOfLSOCondition As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTCreditRating As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDescriptionOfProperty As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFinYear As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTGrossProfit As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTGroupLiability As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLineOfActivity As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLoanAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLoanReferenceNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLSONo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNameOfGuarantor As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNameOfMortgagor As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNameOfTheParty As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNetProfit As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrdID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPresentStatusTheProject As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPurchases As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSalesTurnOver As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSlNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTToTalDue As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTTypeOfMortgage As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTValue As Global.TTtext.FRW.TTtext
    ''' <summary>
    ''' The V-prefixed labels repeat the name of an input or date control, and the _TEXT suffix
    ''' follows the date controls' names.
    ''' </summary>
    Protected WithEvents VGRDFinancialResultForLst3Yrs As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDAsOnDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfAvailment_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfPostSanction_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfReivew_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDateOfSubMission_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDNewReviewDateOn_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSlNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_FinancialResultForLst3Yrs As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Server-side div elements, so the page's code can reach these blocks and change them as a
    ''' unit.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' A hidden input's value is posted back with the form, so it keeps its value between requests
    ''' where the instance fields below do not.
    ''' </summary>
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Must stay above StrSeperator, because VB runs field initializers in declaration order and
    ''' the next line calls into this object; if the order were swapped, FnGetDelimiter would be
    ''' called on Nothing.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Read once per page instance when the instance is constructed, not read again afterwards.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than an empty string, so it already has a root
    ''' element to hold messages.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' False until code sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Unlike dsXML, no DataSet is created here, so dsFlds is Nothing until it is assigned.
    ''' </summary>
    Dim dsFlds As DataSet
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is sized or assigned.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_INTACCTS.OM_FileReviewAbove15lakhs
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New THEMEPROCBSFRW.FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' Starts False for every new page instance.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' A file name only, with no path, so it resolves relative to this page's folder.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_FileReviewAbove15lakhs_View.aspx"  'FileName of OpenPage
    ''' <summary>
    ''' Holds this page's own file name.
    ''' </summary>
    Dim StrAddPageName As String = "UL_FileReviewAbove15lakhs_Add.aspx"    'FileName of AddNewPage

    ''' <summary>
    ''' Empty, but VB still runs every field initializer above inside it after the base Page
    ''' constructor, so each New helper is created here once per request.
    ''' </summary>
    Public Sub New()
    End Sub

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
