Namespace OM_INTACCTS
    ''' <summary>Loan on security register, keyed by account id; the page keeps the record in TBLCONTROL.</summary>
    Public Class OM_LoanOfSecurity : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tLoanOfSecurity", "AcctID")
            StrDsTable = "TBLCONTROL"
        End Sub
    End Class
End Namespace
