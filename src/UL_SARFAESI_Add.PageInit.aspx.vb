' Runs component setup in the page's Init event; any exception is published, turned into a session
' message and followed by a redirect to the error page.
Imports System.Web.UI
Imports THEMEPROCBSFRW.FRW
Imports System.Web.UI.WebControls
Imports TTDateWeb.TTDateFunctions
Partial Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        Try
            InitializeComponent()

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Keeping the message in session lets it outlast the redirect that follows.
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
