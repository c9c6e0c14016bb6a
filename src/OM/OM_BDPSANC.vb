Namespace OM_INTACCTS
    ''' <summary>BDP sanction register, keyed by serial number.</summary>
    Public Class OM_BDPSANC : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tBDPSanction", "SI_No")
        End Sub
    End Class
End Namespace
