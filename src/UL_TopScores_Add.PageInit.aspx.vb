Imports System.ComponentModel
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System.Data.SqlClient
Imports THEMEPROCBSFRW.theFrw
Imports TTtext.FRW
Imports TTDateWeb.TTControl
Imports THEMEPROCBSFRW.FRW.TTFormActions
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTQueryString
Imports DAL_INTACCTS


Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Setup runs at Init, so whatever InitializeComponent does is in place before Load and before
    ''' any postback event handlers fire. If setup fails, the exception is published and the user is
    ''' sent to the error page rather than seeing it unhandled.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN:Method updated by CodeGenerator
        Try
            'CODEGEN: This call is required by the ASP.NET Web Form Designer.
            'Do not modify it using the code editor.
            InitializeComponent()
        Catch objException As Exception
            ' Publishing the Exception using Framework
            ExceptionManager.Publish(objException)

            ' Redirecting it to the Error Page
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, objException)
            ' The message is put in session before this call because Redirect ends the response by
            ' throwing ThreadAbortException, so no later statement runs. The error page is served
            ' in a new request, and the session is the only thing that carries the message across.
            ' Inside this Catch, VB has already set Err from objException, so Err.Number and
            ' Err.Description describe the same failure that was published.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

End Class
