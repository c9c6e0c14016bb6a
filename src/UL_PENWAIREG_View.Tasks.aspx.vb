#Region "Imports"

Imports System
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.UI
Imports TTUtils


Imports Entities
Imports System.Web.Services
#End Region

Partial Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function
End Class
