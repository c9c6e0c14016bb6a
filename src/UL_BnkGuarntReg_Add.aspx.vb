' Declares the server controls and page-level state for the Bank Guarantee Register maintenance
' screen, with no processing of its own in this part of the class. Field initializers create the
' helper, security, audit and message objects and set default values, in textual order, each time
' the page instance is constructed. Request handling in the class's other parts works through
' these controls and fields.
#Region "Namespace"
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.Services
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data
Imports System.Xml.Xsl
Imports System.Security.Cryptography
Imports System.Text
Imports THEMEPROCBSFRW
Imports THEMEPROCBS.SAM
Imports System.Resources
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.Tool_Web
Imports THEMEPROCBS.INTACCTS.OM
#End Region
'-----------------------------------------------------------------------------------------
' Class Name    :   Bank Guarantee Register Maintenance
' Program Id    :   UL_BnkGuarntReg_Add
' Function      :   Bank Guarantee Register Maintenance - Maintenance Screen
'-----------------------------------------------------------------------------------------
Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The WithEvents declarations let methods bind to these controls' events through Handles
    ''' clauses, and ASP.NET links each field to the markup control with the same ID.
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
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' These two inputs use the TTtext control type instead of the standard WebControls text box.
    ''' </summary>
    Protected WithEvents TXTCusID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDOIofGuarnt As Global.TTtext.FRW.TTtext
    Protected WithEvents VCBOStatus As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VCHKissueofletterofGuarntReview As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBLPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDCollectingbackGuarntdeedDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDueDateOfGuarnt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDReqReceivedfrmcustDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAmtofGuarnt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAmtofGuarntFeePaid As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPeriodofGuarnt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBeneficiaryName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBnkGuarntName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDOIofGuarnt As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The L-prefixed labels, like the V-prefixed ones above, are plain Label controls whose text
    ''' is set at run time.
    ''' </summary>
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_GuaranteeDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_OtherDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlGenericControl lets code reach these div elements server-side, for example to change
    ''' their attributes or visibility.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    Dim ActionTag As String
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New FRW.TTDeveloper.StrManip
    Dim objUIFunctions As New clsUIFunctions

    ''' <summary>
    ''' The initializer calls objUIFunctions, so that field must stay declared above this one; VB
    ''' runs field initializers in textual order, and moving it below would leave objUIFunctions as
    ''' Nothing here.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string, so the value is already a
    ''' well-formed XML fragment.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False, so override stays disabled unless code in another part of the class sets
    ''' it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption, StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Private ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Private objXmlMsg As New FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without a size, so the array stays Nothing until some code assigns it.
    ''' </summary>
    Private ColnEntVar() As Collection
    Private StrScrType As String
    Dim objOMan As New OMINTAcctBnkGuarReg
    ''' <summary>
    ''' No initializer, so it starts as False for every request.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim objEncoder As New FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' Starts True, unlike IsChildPage, so the page treats itself as having a child page unless
    ''' this is changed.
    ''' </summary>
    Dim blnHasChildPage As Boolean = True
    ''' <summary>
    ''' The view page and this add page are named as literal file names, so renaming either .aspx
    ''' file requires updating the matching value here.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BnkGuarntReg_View.aspx"
    Dim StrAddPageName As String = "UL_BnkGuarntReg_Add.aspx"

    ''' <summary>
    ''' The constructor has no body of its own, but VB runs all field initializers above inside it
    ''' after the base Page constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub
End Class
