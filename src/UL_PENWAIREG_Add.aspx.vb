' Declares the code-behind of an ASP.NET Web Forms page: the form controls as protected fields,
' and a set of helper, data-access, audit, security and message objects held as instance fields.
' Every field here is an instance field, and ASP.NET creates a new page object for each request,
' so each request gets fresh helpers and default values. Field initializers run in declaration
' order, and the delimiter lookup depends on that. The two page-name strings at the end tie this
' page to its companion pages by file name.
Imports System.Data
Imports System.Data.Sql
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Web.UI
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBS.SAM
Imports System.Web
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports System.Xml
Imports System.Text

Imports THEMEPROCBS.DAL_THEMEPROCBS

Imports THEMEPROCBSFRW.FRW.TTXMLMessage
Imports System.Web.UI.HtmlControls
Imports System.DateTime
Imports System.Web.HttpServerUtility
Imports THEMEPROCBS.OM_INTACCTS
Imports System.Security.Cryptography
Partial Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' ASP.NET binds these Protected fields to the controls in the page markup whose IDs match the
    ''' field names, so a field and its markup ID must be renamed together. WithEvents lets handlers
    ''' in this class attach to them through Handles clauses.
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
    ''' Each HtmlInputHidden value is sent to the browser and comes back as posted form data on the
    ''' next postback, which is how these fields keep values between requests.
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
    ''' DTXTProduct_Name is a standard TextBox and is separate from the TTtext control
    ''' TXTProduct_Name. The two have similar names, so check which one a change is meant for.
    ''' </summary>
    Protected WithEvents DTXTProduct_Name As System.Web.UI.WebControls.TextBox
    Protected WithEvents HDNOprBrID As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Label names follow the control they caption with an L prefix. For example, LTXTAccNo goes
    ''' with TXTAccNo and LTTNLoan_Amount goes with TTNLoan_Amount.
    ''' </summary>
    Protected WithEvents LMULRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDat_Of_Collection_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDat_Of_Sanction_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNInt_Penalty_Charge As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNLoan_Amount As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPenalty_Waived As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNTot_Amt_Collected As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNTotal_Dues As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAccNo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBranch_Id As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTLANo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTName_Of_Gurantor As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTName_Of_The_Party As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTProduct_Name As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSI_No As System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The three TTDateWeb date controls each have two companion labels that add a _TEXT suffix,
    ''' one with an L prefix and one with a V prefix, such as LTTDDat_Of_Collection_TEXT and
    ''' VTTDDat_Of_Collection_TEXT.
    ''' </summary>
    Protected WithEvents TTDDat_Of_Collection As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_Sanction As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDate_Of_Receipt As TTDateWeb.TTControl.TTDateWeb
    ''' <summary>
    ''' These buttons take their names from three of the text fields with a TTF prefix.
    ''' TTFTXTBranch_Id matches TXTBranch_Id, and the other two match TXTProduct_Name and TXTSI_No.
    ''' None of the other inputs has such a button.
    ''' </summary>
    Protected WithEvents TTFTXTBranch_Id As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTProduct_Name As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSI_No As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNInt_Penalty_Charge As TTtext.FRW.TTtext
    Protected WithEvents TTNLoan_Amount As TTtext.FRW.TTtext
    Protected WithEvents TTNPenalty_Waived As TTtext.FRW.TTtext
    Protected WithEvents TTNTot_Amt_Collected As TTtext.FRW.TTtext
    Protected WithEvents TTNTotal_Dues As TTtext.FRW.TTtext
    Protected WithEvents TXTAccNo As TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_Id As TTtext.FRW.TTtext
    Protected WithEvents TXTLANo As TTtext.FRW.TTtext
    Protected WithEvents TXTName_Of_Gurantor As TTtext.FRW.TTtext
    Protected WithEvents TXTName_Of_The_Party As TTtext.FRW.TTtext
    Protected WithEvents TXTProduct_Name As TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As TTtext.FRW.TTtext
    ''' <summary>
    ''' V-prefixed labels exist for only seven inputs: the three dates, Penalty_Waived, Branch_Id,
    ''' LANo and SI_No. An input without one here has no matching V label on the page.
    ''' </summary>
    Protected WithEvents VTTDDat_Of_Collection_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Sanction_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDate_Of_Receipt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPenalty_Waived As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBranch_Id As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTLANo As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSI_No As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Declaring these divs as server-side HtmlGenericControl fields lets code in this class change
    ''' their attributes or visibility while the page is processed.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This initializer calls objUIFunctions, so it depends on objUIFunctions being declared, and
    ''' therefore constructed, on the line above. Moving it earlier would run the call on an object
    ''' that does not exist yet.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' The field starts as an empty ERRMSG XML element rather than an empty string, so anything
    ''' that reads it before a message is set still gets a well-formed element with no content.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    ''' <summary>
    ''' In VB.NET "As String" applies to both names in this declaration, so StrXmlCaption is a
    ''' String too and not an Object.
    ''' </summary>
    Dim StrXmlCaption, StrDetXmlSchema As String
    Dim dsFlds As DataSet
    ''' <summary>
    ''' Each of these objects is built whenever the page object is created, on every request,
    ''' whether or not that request uses it.
    ''' </summary>
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjTHEMEPROCBS As New DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' ColnEntVar is declared without a size, so it is Nothing until code assigns an array or uses
    ''' ReDim. Indexing it before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_INTACCTS.OM_PENWAIREG
    ''' <summary>
    ''' IsChildPage defaults to False, the same as blnHasChildPage below, until code sets it.
    ''' </summary>
    Private IsChildPage As Boolean
    Dim ActionTag As String
    Private objErr As New ErrorHandler
    Dim objTdll As New StrManip
    Dim objEncoder As New THEMEPROCBSFRW.FRW.TTDeveloper.Encoder
    'change the value against the variable blnHasChildPage to true if the page has any child page, otherwise, it is False
    Dim blnHasChildPage As Boolean = False

    ''' <summary>
    ''' These are bare .aspx file names. Renaming either page file means updating the matching
    ''' string here, or references to that page will point to a file that no longer exists.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_PENWAIREG_View.aspx"
    Dim StrAddPageName As String = "UL_PENWAIREG_Add.aspx"

End Class
