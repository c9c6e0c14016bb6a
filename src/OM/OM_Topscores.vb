Namespace OM_INTACCTS
    ''' <summary>Top scores register, keyed by serial number.</summary>
    Public Class OM_Topscores : Inherits OM_Base
        Public Sub New()
            ' SlNo alone keys the register, so FnKey yields that single trimmed value.
            MyBase.New("CRT_tTopScores", "SlNo")
        End Sub
    End Class
End Namespace
Namespace Global.THEMEPROCBS.OM_INTACCTS
    ''' <summary>
    ''' Adds no members and only exposes the register under THEMEPROCBS.
    ''' </summary>
    Public Class OM_Topscores : Inherits WELNONO.OM_INTACCTS.OM_Topscores
    End Class
End Namespace
