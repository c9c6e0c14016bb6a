Namespace OM_INTACCTS
    ''' <summary>SARFAESI permission register, keyed by serial number.</summary>
    Public Class OM_SARPERREG : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tSARFPERREG", "SI_No")
        End Sub
    End Class
End Namespace
