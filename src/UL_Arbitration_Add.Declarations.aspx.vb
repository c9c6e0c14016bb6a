' Declares the page-level state for the arbitration add page: helper, data-access, audit, security
' and error-handling objects created with each page instance, plus a working dataset, an
' error-message string, two flags and two page file names. Field initializers run in declaration
' order, so the delimiter can be read from objUIFunctions only because that object is declared
' above it.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpContext
Imports THEMEPROCBSFRW.FRW.TTXMLMessage
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.OM_INTACCTS
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls.HtmlControl

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


#End Region


#Region "Global Declarations"

    'Instantiating the Classes
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Unlike its neighbours, this handler is not created here, so it is Nothing until something
    ''' assigns it.
    ''' </summary>
    Private objWSHandler As clsWSHandler

    'End of instantiating sections
    'variable Declaration
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As New THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objOMan As New OM_INTACCTS.OM_Arbitration
    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New StrManip
    Dim objEncoder As New Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Both page names are stored as bare file names with no path.
    ''' </summary>
    Private StrOpenPageName As String = "UL_Arbitration_View.aspx"
    Private StrAddPageName As String = "UL_Arbitration_Add.aspx"
#End Region

End Class
