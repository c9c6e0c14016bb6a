' Declares the page's fields: helper, data-access, security, audit and error-handling objects,
' plus error-message, override and page-name settings, all created anew with each page instance.
Imports System.Data
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBSFRW.FRW.TTAuditTrail


Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' VB runs field initializers in declaration order, so objUIFunctions must stay declared above
    ''' this line; the delimiter is then fetched once per page instance.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")

    Dim dsXML As New DataSet
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity

    Dim ObjTHEMEPROCBS As New WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    Dim objXmlMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objOMan As New WELNONO.OM_INTACCTS.OM_Sarfaesi

    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip

    Dim blnHasChildPage As Boolean = False
    Dim StrOpenPageName As String = "UL_SARFAESI_View.aspx"
    Dim StrAddPageName As String = "UL_SARFAESI_Add.aspx"

    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
