' Holds the per-request state of an ASP.NET page. Creating the page instance builds helper,
' data-access, security, audit-trail, XML-message and error-handler objects and fetches a
' delimiter. It also holds an empty error-message XML fragment and the file names of this page and
' a companion add page.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONO.INTACCTS.OM.OMINTAcctBnkGuarReg
Imports WELNONO.ErrorHandler
Imports WELNONO.Utilities
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports WELNONO.cls_Variables
Imports System.Text
Imports System.Data
Imports WELNONO.DAL_WELNONO.Op_Tbl.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper

Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions already exists here;
    ''' declaring this field above it would call a method on Nothing.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim IsChildPage As Boolean
    Dim objTdll As New StrManip
    Dim objOMan As New WELNONO.INTACCTS.OM.OMINTAcctBnkGuarReg
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = True
    Private StrOpenPageName As String = "UL_BnkGuarntReg_View.aspx"
    Private StrAddPageName As String = "UL_BnkGuarntReg_Add.aspx"

    ''' <summary>
    ''' The constructor body is empty, but the field initializers above still run on every new page
    ''' instance, which ASP.NET creates per request.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
