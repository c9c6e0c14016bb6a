' Runs component initialization when the page's Init event fires. If it throws, the exception is
' published, an error message is stored in Session, and the browser is redirected to a shared
' error page.
Option Strict On
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.EventArgs
Imports System.Web.UI.HtmlControls
Imports OM_INTACCTS
Imports THEMEPROCBSFRW.FRW
Imports TTtext.FRW
Imports TTDateWeb.TTControl

Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' This one-argument Redirect ends the current response, so no later page processing
            ' runs for this request.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
