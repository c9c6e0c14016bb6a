Imports System.Xml
Imports System.Collections.ObjectModel

Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Web.UI

Imports FRW = WELNONOFRW.FRW
Imports OMTDALNameSpace = DAL_INTACCTS.OMTDAL

Imports TTDateWeb
Imports TTtext.FRW
Imports WELNONO.OM_INTACCTS
Imports WELNONO.ProductConstants
Imports System.Data.OleDb


Partial Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

    '''<summary>
    '''Control btnChildMnu.
    '''</summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnParent.
    '''</summary>
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnClose.
    '''</summary>
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnHome.
    '''</summary>
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnLogout.
    '''</summary>
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnExit.
    '''</summary>
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control BtnHelp.
    '''</summary>
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control btnGetIt.
    '''</summary>
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control Xml1.
    '''</summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''Control msgvalue.
    '''</summary>
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control btnGHUHidden.
    '''</summary>
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control HDNCommon.
    '''</summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''Control HdnErrMsgvalue.
    '''</summary>
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''Control btnHdnErrMsg.
    '''</summary>
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Control btnToolHidden.
    '''</summary>
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    Protected WithEvents TXTSanction_Authority As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSector_Code_No As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSI_No As Global.TTtext.FRW.TTtext
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "Class Level Declations"
    ''' <summary>
    ''' Dim at class level is Private, so these fields are visible only inside this page class.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Instance fields are initialized in the order they are declared, so objUIFunctions has to
    ''' stay above this line. If it moved below, it would still be Nothing when this call runs and
    ''' construction would fail.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''' <summary>
    ''' dsXML starts as an empty DataSet. dsFlds below starts as Nothing and must be assigned before
    ''' use.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' This starts as an ERRMSG element with no content, so it is XML text from the start rather
    ''' than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False, so overriding stays off unless code sets it for the request.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
#End Region

    Dim objAudTrl As New FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' This is declared without bounds, so it is Nothing until an array is assigned, and indexing
    ''' it before then fails.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New FRW.TTDeveloper.StrManip
    Dim objOMan As New OM_LoanAppMaster
    ''' <summary>
    ''' Defaults to False.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' This holds this page's own file name, so it must change if the page is renamed.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_LoanAppMaster_View.aspx"
    ''' <summary>
    ''' This is the file name of the matching add page.
    ''' </summary>
    Dim StrAddPageName As String = "UL_LoanAppMaster_Add.aspx"

    ''' <summary>
    ''' A new page object is built for every request, so each field initializer below runs once per
    ''' request and no field value outlives it. In Visual Basic the initializers run after
    ''' MyBase.New returns and before the rest of this constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
