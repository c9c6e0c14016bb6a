Option Strict On
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBSFRW.FRW.SharedFunctions

Imports Microsoft.VisualBasic
Imports System
Imports TTDataAccess
Imports THEMEPROCBSFRW.FRW.TTUtils

Partial Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

#Region "Page Life Cycle related code"

  ''' <summary>
  ''' Handles the page's Init event, so any exception from InitializeComponent is caught here and
  ''' sent to the error page instead of escaping.
  ''' </summary>
  Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
    Try
      InitializeComponent()
    Catch ex As Exception
      THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
      ' The message is stored in Session before redirecting, because Response.Redirect ends the
      ' current response.
      Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
      Response.Redirect("/Includes/TTErrPage.aspx")
    End Try
  End Sub

#End Region


End Class
