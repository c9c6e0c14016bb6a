' Runs component setup at page Init; on any exception it publishes the exception, stores an error
' message in session and redirects to the error page.
Imports System.Web.UI
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Session carries the message across the redirect to the error page.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
