Imports System.Math
Imports Microsoft.VisualBasic
Imports com.tortalor.DBAccess
Imports com.tortalor.UnlockRights
Imports com.tortalor.changeLog
Imports com.common.CASTransactionData
Imports System.XML
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.Services
Imports com.common.RefCodeValue
Imports com.common.DAMgr
Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on Init, before Load. If InitializeComponent throws, the page never renders and the
    ''' user lands on the shared error page.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' Publish comes first so the exception is logged even if building the message or
            ' redirecting fails.
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Session is the only thing that carries the message across the redirect, so it has to
            ' be set before Response.Redirect. Err.Number and Err.Description hold this
            ' exception's details because the Catch block fills Err.
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' Redirect ends the current response by default, so this must stay the last step; the
            ' error page is a separate request and reads the message back from Session.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
End Class
