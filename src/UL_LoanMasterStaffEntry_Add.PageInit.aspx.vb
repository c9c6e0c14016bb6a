' Runs component setup at page init; any exception is published, turned into an error message
' stored in session, then sent to a shared error page.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBSFRW.FRW.TTErrorHandler

Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' The message must be in session before this call, since the redirect ends this
            ' request and the error page reads it from there.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
