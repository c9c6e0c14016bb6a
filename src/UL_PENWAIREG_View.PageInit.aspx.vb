#Region "NameSpace"

Imports System.Drawing
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System.Web.UI


Imports TTUTLFRW = Results_Tracking.Tracker_1.UTILITY_FUNCTIONS.FRW
Imports FIN.DAL.DB_Utils

Imports System.Math
Imports FIN.DAL.Utils
Imports THEMEPROCBSFRW.FRW

#End Region

Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

#Region "Declarations"

#End Region

#Region "Page Events"

#Region "Page Init"
    ''' <summary>
    ''' Handles the Init event of the Page control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Any failure while setting up the page goes to the shared error page rather than the
        ' default ASP.NET error output.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The exception is published before the redirect because Response.Redirect(url) ends
            ' the response by raising ThreadAbortException, so no code after it runs.
            TTErrorHandler.ExceptionManager.Publish(ex)
            ' Inside a Catch block VB fills the Err object from the caught exception, so
            ' Err.Number and Err.Description describe ex. The message goes into Session because
            ' the redirect starts a new request and page state does not carry over.
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' The redirect is in the Catch, outside the Try, so the ThreadAbortException it raises
            ' is not caught and logged again here.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#End Region

End Class
