Namespace OM_INTACCTS
    ''' <summary>Staff loan application master register, keyed by serial number.</summary>
    Public Class OM_STALAPPMAS : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tStaff_Loan_App_Master", "SI_No")
        End Sub
    End Class
End Namespace
