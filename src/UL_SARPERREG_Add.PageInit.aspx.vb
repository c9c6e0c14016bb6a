' Runs the page's component setup in the Init event; any exception is published, turned into a
' session error message, and the user is sent to an error page.
Imports THEMEPROCBSFRW.FRW

Imports TTtext.FRW.TTtextTag
Imports TTDataAccess.DAL.TTDataAccess
Imports DAL_INTACCTS.INTACCTS
Imports TTDateWeb.TTControl.TTDateWeb

Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' Redirect ends the response, so later page events do not run after a failed setup.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


End Class
