Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>The date format of every date the pages show, store and stamp.</summary>
    Public Shared DateFormat As String = "dd/MM/yyyy"
End Class
