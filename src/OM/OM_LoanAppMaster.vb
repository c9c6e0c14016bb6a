Namespace OM_INTACCTS
    ''' <summary>Loan application master register, keyed by serial number.</summary>
    Public Class OM_LoanAppMaster : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tLoanAPPMaster", "SI_No")
        End Sub
    End Class
End Namespace
