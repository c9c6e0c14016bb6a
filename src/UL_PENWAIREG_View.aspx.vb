' Declares the server-side state of a Web Forms page. It holds the HTML and web controls that the
' page markup binds by ID, and private helper objects that are created with each page instance.
' Most of the input controls come in pairs: a caption Label and a TTtext control for each data
' item. Hidden inputs carry values back to the server on every form submit. The only logic shown
' is in the field initializers, which run in declaration order each time the page object is built
' for a request.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.DAL_INTACCTS
Imports THEMEPROCBS.SAM
Imports THEMEPROCBSFRW.FRW.TTXMLMessage
Imports TTDataAccess.TTData


Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets handlers in the partial class attach through Handles clauses. ASP.NET fills
    ''' each Protected field with the markup control whose ID matches the field name, so renaming a
    ''' field without changing the markup ID leaves the field Nothing.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Xml web controls render an XML document into the page, optionally through an XSL transform.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' A hidden input posts its Value with each form submit, so a value the server writes here
    ''' comes back on the next postback.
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
    ''' Each LTXT label pairs with the TXT control of the same suffix below, so add or remove items
    ''' from both lists together.
    ''' </summary>
    Protected WithEvents LTXTAccNo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch_Id As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDat_Of_Collection As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDat_Of_Sanction As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDate_Of_Receipt As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTInt_Penalty_Charge As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLANo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLoan_Amount As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTName_Of_Gurantor As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTName_Of_The_Party As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPenalty_Waived As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTProduct_Name As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSI_No As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTTot_Amt_Collected As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTTotal_Dues As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' TTtext controls come from the TTtext.FRW assembly, and their rendering and validation are
    ''' defined there rather than on this page.
    ''' </summary>
    Protected WithEvents TXTAccNo As TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_Id As TTtext.FRW.TTtext
    Protected WithEvents TXTDat_Of_Collection As TTtext.FRW.TTtext
    Protected WithEvents TXTDat_Of_Sanction As TTtext.FRW.TTtext
    Protected WithEvents TXTDate_Of_Receipt As TTtext.FRW.TTtext
    Protected WithEvents TXTInt_Penalty_Charge As TTtext.FRW.TTtext
    Protected WithEvents TXTLANo As TTtext.FRW.TTtext
    Protected WithEvents TXTLoan_Amount As TTtext.FRW.TTtext
    Protected WithEvents TXTName_Of_Gurantor As TTtext.FRW.TTtext
    Protected WithEvents TXTName_Of_The_Party As TTtext.FRW.TTtext
    Protected WithEvents TXTPenalty_Waived As TTtext.FRW.TTtext
    Protected WithEvents TXTProduct_Name As TTtext.FRW.TTtext
    Protected WithEvents TXTRemarks As TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As TTtext.FRW.TTtext
    Protected WithEvents TXTTot_Amt_Collected As TTtext.FRW.TTtext
    Protected WithEvents TXTTotal_Dues As TTtext.FRW.TTtext
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    ''' <summary>
    ''' No initializer sets this field, so it stays Nothing.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Keep this declaration before StrSeperator. VB runs field initializers in declaration order,
    ''' and the next line calls this object.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance under the key "GetIt". Because this is a
    ''' field initializer, it runs during construction, before any page event.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    ''' <summary>
    ''' This DataSet is created empty for every request. A new page object is built per request, so
    ''' nothing stored here survives to the next postback.
    ''' </summary>
    Dim dsXML As New DataSet()
    ''' <summary>
    ''' The value starts as an empty ERRMSG element rather than an empty string, so it is
    ''' well-formed XML from the beginning.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' The explicit False matches the Boolean default.
    ''' </summary>
    Private blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Declared without New, so it is Nothing until something assigns it.
    ''' </summary>
    Dim dsFlds As DataSet

    ''' <summary>
    ''' Each of these helper objects is constructed eagerly with every page instance, whether or not
    ''' the current request uses it.
    ''' </summary>
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage

    ''[#20953]' Retrieve the Object type and its Allocated Memory into Object Array
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' String fields default to Nothing, not an empty string, so a check for "" does not catch this
    ''' field before it is assigned.
    ''' </summary>
    Private StrScrType As String
    ''[#20953	2]' Error handle object for error handling.
    Private objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    ''[#20953	14]' Flag Set if page is loaded as a Child page.
    Private IsChildPage As Boolean
    ''[#20953	15]' Object of String Manipulation Dll.
    Private objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    ''' <summary>
    ''' This OM_PENWAIREG instance from the OM_INTACCTS namespace is created with the page, like the
    ''' helper objects above.
    ''' </summary>
    Private objOMan As New OM_INTACCTS.OM_PENWAIREG
    ''[#20953	16]' Flag set to True if current screen has childs associated.
    Private blnHasChildPage As Boolean = False
    ''[#20953	18]' Stores the File name of the Screen being loaded.
    Private StrOpenPageName As String = "UL_PENWAIREG_View.aspx"
    ''[#20953	19]' Stores the File name of the Add/Edit Screen.
    Private StrAddPageName As String = "UL_PENWAIREG_Add.aspx"

    ''' <summary>
    ''' The body is empty, but the compiler still calls MyBase.New and then runs every field
    ''' initializer above. An exception in any initializer, such as the FnGetDelimiter call,
    ''' therefore surfaces as a failure to construct the page.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
End Class
