' Declares the page-level state for an ASP.NET add page: helper, data-access and error objects,
' XML and message strings, and typed fields for the server controls on the form. Every object
' field with a New initializer gets a fresh instance each time the page object is built. Field
' initializers run in declaration order, so the delimiter lookup depends on the UI helper declared
' just before it. Many input controls have same-named labels prefixed L and V, alongside hidden
' inputs and hidden buttons that carry values between browser and server. The designer
' initialization routine is empty.
#Region " Namespaces "

Imports Microsoft.VisualBasic
Imports System
Imports System.XML
Imports System.Web
Imports Microsoft.Web.UI
Imports Microsoft.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports THEMEPROCBSFRW.FRW.TTDeveloper

Imports THEMEPROCBSFRW.FRW.TTDAL
Imports THEMEPROCBSFRW.FRW.TTDeveloper.Translator
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports THEMEPROCBSFRW.FRW.TTDImage

#End Region
Partial Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page


#Region "Variables"

    '**********************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Object Declarations For the Page
    '**********************************************************************************

#Region "Page Level Object Declarations"
    '-------------------------------------------------------------------
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Set while the page object is constructed. VB runs field initializers in declaration order,
    ''' so objUIFunctions already exists here. Moving this declaration above that one would call
    ''' FnGetDelimiter on Nothing and throw a NullReferenceException. The call runs once per page
    ''' instance.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until some code assigns it.
    ''' </summary>
    Dim strlang As String
    '-------------------------------------------------------------------
#End Region

#Region "Page Level Variable Declarations"
    ''' <summary>
    ''' An empty DataSet exists from construction. By contrast, dsFlds below has no New and stays
    ''' Nothing until assigned, so any member access on it before then throws.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string, so the value is well-formed
    ''' XML from the outset.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False, so override stays off unless code sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    ''' <summary>
    ''' StrRtnErrMsg, StrXmlCaption and StrDetXmlSchema have no initial values and are Nothing until
    ''' assigned.
    ''' </summary>
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
#End Region

#Region "Variables for DataClass Access"
    '*******************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Variables for direct DAO Access 
    '*******************************************************************************
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    ''' <summary>
    ''' Each New on these lines runs per page instance. These security, data-access, XML-message and
    ''' page-manager objects therefore belong to one page object and are rebuilt with the next one.
    ''' </summary>
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared as an array with no bounds, so it is Nothing until assigned or sized with ReDim.
    ''' Indexing it before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection

#End Region

#Region "Variables for iFrames"
    '*******************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Variables for direct OM Access 
    '*******************************************************************************
    Dim StrScrType As String
    ''' <summary>
    ''' Created with the page like the other objects, while StrScrType above and IsChildPage below
    ''' start as Nothing and False.
    ''' </summary>
    Dim objOMan As New OM_INTACCTS.OM_STALAPPMAS
    '*******************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Variables for direct OM Access 
    '*******************************************************************************
    Dim IsChildPage As Boolean

#End Region

    '*******************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Variables for ErrorHandling
    '*******************************************************************************
#Region "Variables For Error Handling"
    ''' <summary>
    ''' ActionTag starts as Nothing. objErr is a new error-handler instance for each page object.
    ''' </summary>
    Dim ActionTag As String
    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
#End Region

#Region "Variables for Writing XML Strings"
    ''' <summary>
    ''' String-manipulation helper, created per page instance like the other framework objects.
    ''' </summary>
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    '************************************************************************
#End Region

#Region "Variables for Xml,Object ,Comboo box datetime & Misc Controls(datagrid and date of birth)"
    '*******************************************************************************
    '   Event/Locale     : Page Level Declaration
    '   Objective        : Variables Encoder Class Instance
    '*******************************************************************************
    Dim objEncoder As New THEMEPROCBSFRW.FRW.TTDeveloper.Encoder

    ''' <summary>
    ''' Defaults to False until code sets it.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Holds a bare file name with no directory.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_STALAPPMAS_View.aspx"
    ''' <summary>
    ''' This value is this page's own file name, so renaming the .aspx file means updating this
    ''' string too.
    ''' </summary>
    Dim StrAddPageName As String = "UL_STALAPPMAS_Add.aspx"
#End Region

#Region " Control Declarations "
    'NOTE : The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

''' <summary>
''' WithEvents lets methods attach to these controls' events through Handles clauses. Renaming a
''' field breaks those clauses and its link to the control carrying that ID.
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
''' System.Web.UI.WebControls.Xml renders an XML document, optionally through an XSL transform.
''' </summary>
Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
''' <summary>
''' Label for showing a message value on the page.
''' </summary>
Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
''' <summary>
''' HtmlInputHidden values are sent to the browser and posted back with the form, so they keep state
''' across postbacks. The client can also read and change them.
''' </summary>
Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
''' <summary>
''' ToolTxt and PrevToolTxt are both hidden inputs. Their names suggest a current and a previous
''' value, though nothing here compares them.
''' </summary>
Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
''' <summary>
''' Header and status-bar cells, declared as HtmlTableCell so server code can set their content.
''' </summary>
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
Protected WithEvents HDNHiddBrid As System.Web.UI.HtmlControls.HtmlInputHidden
Protected WithEvents HDNBusnsDate As System.Web.UI.HtmlControls.HtmlInputHidden
''' <summary>
''' Each L-prefixed label shares the rest of its name with an input field further down, for example
''' LTXTBranch with TXTBranch.
''' </summary>
Protected WithEvents LMULRemarks As System.Web.UI.WebControls.Label
Protected WithEvents LTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
Protected WithEvents LTTDDate_Of_Sanction_TEXT As System.Web.UI.WebControls.Label
Protected WithEvents LTTNAmount_Recommended As System.Web.UI.WebControls.Label
Protected WithEvents LTTNAmount_Sanctioned As System.Web.UI.WebControls.Label
Protected WithEvents LTTNLoan_Amount_Requested As System.Web.UI.WebControls.Label
Protected WithEvents LTXTBranch As System.Web.UI.WebControls.Label
Protected WithEvents LTXTBranchWhereWorking As System.Web.UI.WebControls.Label
Protected WithEvents LTXTDesignation As System.Web.UI.WebControls.Label
Protected WithEvents LTXTEmployee_Name As System.Web.UI.WebControls.Label
Protected WithEvents LTXTEmployee_No As System.Web.UI.WebControls.Label
Protected WithEvents LTXTLoan_Application_No As System.Web.UI.WebControls.Label
Protected WithEvents LTXTPurpose As System.Web.UI.WebControls.Label
Protected WithEvents LTXTSI_No As System.Web.UI.WebControls.Label
Protected WithEvents LTXTType_Of_Loan As System.Web.UI.WebControls.Label
''' <summary>
''' The only standard ASP.NET TextBox among the inputs; the other text fields use TTtext.FRW.TTtext.
''' </summary>
Protected WithEvents MULRemarks As System.Web.UI.WebControls.TextBox
''' <summary>
''' Both date inputs use the custom TTDateWeb control, and their L and V labels carry an extra _TEXT
''' suffix.
''' </summary>
Protected WithEvents TTDDate_Of_Receipt As TTDateWeb.TTControl.TTDateWeb
Protected WithEvents TTDDate_Of_Sanction As TTDateWeb.TTControl.TTDateWeb
''' <summary>
''' These three TTF-prefixed fields are HtmlInputButton controls. Each matches one text field after
''' the prefix: TXTBranch, TXTEmployee_No and TXTSI_No.
''' </summary>
Protected WithEvents TTFTXTBranch As System.Web.UI.HtmlControls.HtmlInputButton
Protected WithEvents TTFTXTEmployee_No As System.Web.UI.HtmlControls.HtmlInputButton
Protected WithEvents TTFTXTSI_No As System.Web.UI.HtmlControls.HtmlInputButton
''' <summary>
''' The three TTN-prefixed amount inputs use the same TTtext control type as the TXT-prefixed
''' fields.
''' </summary>
Protected WithEvents TTNAmount_Recommended As TTtext.FRW.TTtext
Protected WithEvents TTNAmount_Sanctioned As TTtext.FRW.TTtext
Protected WithEvents TTNLoan_Amount_Requested As TTtext.FRW.TTtext
Protected WithEvents TXTBranch As TTtext.FRW.TTtext
Protected WithEvents TXTBranchWhereWorking As TTtext.FRW.TTtext
Protected WithEvents TXTDesignation As TTtext.FRW.TTtext
Protected WithEvents TXTEmployee_Name As TTtext.FRW.TTtext
Protected WithEvents TXTEmployee_No As TTtext.FRW.TTtext
Protected WithEvents TXTLoan_Application_No As TTtext.FRW.TTtext
Protected WithEvents TXTPurpose As TTtext.FRW.TTtext
Protected WithEvents TXTSI_No As TTtext.FRW.TTtext
Protected WithEvents TXTType_Of_Loan As TTtext.FRW.TTtext
''' <summary>
''' V-prefixed labels exist for nine fields: both dates, the three amounts, Branch, Employee_No,
''' Loan_Application_No and SI_No. BranchWhereWorking, Designation, Employee_Name, Purpose,
''' Type_Of_Loan and Remarks have none.
''' </summary>
Protected WithEvents VTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
Protected WithEvents VTTDDate_Of_Sanction_TEXT As System.Web.UI.WebControls.Label
Protected WithEvents VTTNAmount_Recommended As System.Web.UI.WebControls.Label
Protected WithEvents VTTNAmount_Sanctioned As System.Web.UI.WebControls.Label
Protected WithEvents VTTNLoan_Amount_Requested As System.Web.UI.WebControls.Label
Protected WithEvents VTXTBranch As System.Web.UI.WebControls.Label
Protected WithEvents VTXTEmployee_No As System.Web.UI.WebControls.Label
Protected WithEvents VTXTLoan_Application_No As System.Web.UI.WebControls.Label
Protected WithEvents VTXTSI_No As System.Web.UI.WebControls.Label
''' <summary>
''' Caption label, separate from the caption string held in StrXmlCaption.
''' </summary>
Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
''' <summary>
''' A plain HtmlInputButton like the other hidden-named buttons. Its server-side ServerClick event
''' fires only when the browser posts the form through it.
''' </summary>
Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
''' <summary>
''' HtmlGenericControl exposes these div elements to server code, which can set their attributes,
''' contents or Visible property.
''' </summary>
Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

 
#End Region

#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region


End Class
