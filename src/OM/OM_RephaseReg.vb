Namespace OM_INTACCTS
    ''' <summary>Rephasement register, keyed by serial number.</summary>
    Public Class OM_RephaseReg : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tRephaseReg", "SI_No")
        End Sub
    End Class
End Namespace
