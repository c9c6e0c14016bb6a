''' <summary>The error page every page's Catch redirects to: shows Session("TTErrMsg").</summary>
Public Class TTErrPage
    Inherits System.Web.UI.Page

    Protected WithEvents LBLErrMsg As Label

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LBLErrMsg.Text = HttpUtility.HtmlEncode(Session("TTErrMsg") & "")
    End Sub
End Class
