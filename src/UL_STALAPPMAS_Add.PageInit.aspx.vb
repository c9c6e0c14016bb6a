' Runs the page's component setup during Init; on any exception it publishes the error, keeps a
' message in session and redirects to a shared error page.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath
Imports System.Web.Services
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page

#Region "Page Info"

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Session survives the redirect below, so the message stays available after it.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
