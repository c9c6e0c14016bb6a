' Declares the field state of an ASP.NET page class. Its helper objects and strings are created by
' field initializers each time a page instance is constructed. The designer region holds only an
' empty initializer and a placeholder field.
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Web.HttpContext
Imports THEMEPROCBS.OM_INTACCTS
Imports TTDateWeb.TTControl
Imports THEMEPROCBSFRW.FRW

Partial Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay above this line;
    ''' moved below, it would still be Nothing when FnGetDelimiter is called.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than as an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New WELNONO.OM_INTACCTS.OM_LoanOfSecurity
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler = New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler()
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip()
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Bare file names of the view page and of this add page, with no folder part.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_LoanOfSecurity_View.aspx"
    Dim StrAddPageName As String = "UL_LoanOfSecurity_Add.aspx"

End Class
