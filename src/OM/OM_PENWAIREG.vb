Namespace OM_INTACCTS
    ''' <summary>Penalty waiver register, keyed by serial number.</summary>
    Public Class OM_PENWAIREG : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tPenWaiReg", "SI_No")
        End Sub
    End Class
End Namespace
