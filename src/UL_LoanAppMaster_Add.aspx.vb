' Backs an ASP.NET page by declaring its server controls and the helper objects and state fields
' each request works with. Field initializers run whenever a page instance is built, and ASP.NET
' builds a new instance per request, so helper objects, the error XML and the override flag start
' fresh on every request before any event runs. The inputs are TTDateWeb date controls and TTtext
' boxes. HtmlInputButton controls carry a TTF prefix before a text box's name, and Label controls
' carry a V prefix. The Partial modifier lets the class's other declarations share all of these
' fields.
Imports WELNONO.DAL_WELNONO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.OM_INTACCTS
Imports WELNONO.SAM
Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' WithEvents lets handler methods attach through Handles clauses, and ASP.NET fills each
    ''' Protected control field only when its name matches the ID of a server control in the markup.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Date entries use the TTDateWeb control type, while amounts and free text below use TTtext.
    ''' </summary>
    Protected WithEvents TTDDat_Of_RemainderEUC As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_Reply_Received As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDat_Of_Sanction As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDDate_Of_Receipt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDEUCReceivedOn As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTBranch_ID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTCustomer_ID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTEMP_No As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTProduct_ID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSanction_Authority As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSector_Code_No As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSI_No As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNAMOUNT_Applied As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNAMOUNT_Recommended As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNAmount_Sanctioned As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTAddress As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBranch_ID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTCustomer_ID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTEMP_Name As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTEMP_No As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLoanAccNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTMember_No As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTProduct_ID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPupose_Of_Loan As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTQuery_Raised As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTReply_Received As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSanction_Authority As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSector_Code_No As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As Global.TTtext.FRW.TTtext
    ''' <summary>
    ''' These labels are named after an input with a V prefix, and the names ending in _TEXT go with
    ''' the date fields.
    ''' </summary>
    Protected WithEvents VTTDBCSReceivedOn_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Despatch_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Query_Raised_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_RemainderBCS_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_RemainderEUC_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Reply_Received_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDat_Of_Sanction_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDate_Of_Receipt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDEUCReceivedOn_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAMOUNT_Applied As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAMOUNT_Recommended As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAmount_Sanctioned As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAddress As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBranch_ID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTCustomer_ID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTMember_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTProduct_ID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPupose_Of_Loan As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSanction_Authority As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSector_Code_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTSI_No As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' This must stay above StrSeperator, because VB runs field initializers in declaration order,
    ''' and if it came later, objUIFunctions would still be Nothing and the next line would throw a
    ''' NullReferenceException.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance while the fields are initialized, not per
    ''' use.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String

    Dim dsXML As New DataSet
    ''' <summary>
    ''' Each instance starts with an empty ERRMSG XML element, so messages from earlier requests do
    ''' not carry over.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Starts False on every request because the field is reinitialized with each new page
    ''' instance.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjWELNONO As New clsWELNONO
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until it is assigned, and indexing it
    ''' before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_LoanAppMaster
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New ErrorHandler
    Dim objTdll As New StrManip
    Dim objEncoder As New Encoder

    ''' <summary>
    ''' Starts False for each instance.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' StrOpenPageName holds the view page's file name, and StrAddPageName holds this page's own
    ''' file name.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_LoanAppMaster_View.aspx"
    Dim StrAddPageName As String = "UL_LoanAppMaster_Add.aspx"

    ''' <summary>
    ''' VB runs the field initializers above after the implicit base constructor call and before
    ''' this empty body, so every initialized field is set by the time the constructor returns.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
