Option Strict Off
Imports Xunit

' Issue 9: top scores, loan on security and staff loan master entry registers.
Public Class LoanRegistersTests
    Private Shared ReadOnly Key As String = "K" & (DateTime.Now.Ticks Mod 10000000000L)

    <Fact>
    Public Sub TopScores_NewConfirm_StoresUnauthorisedRecord()
        Dim Reg As New Register("maker1", "maker1", "UL_TopScores_Add.aspx")
        Assert.Contains(">Name of the student<", Reg.Html)
        Reg.Tool("N")
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTSlNo", Key}, {"TXTStudName", "Asha"}, {"TTNPercentge", "97.5"}, {"TTDPaymentDt", "02/12/2026"}, {"CBOWheReject", "N"}, {"MULRemarks", "gold <medal>"}})
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal(97.5, Scalar("SELECT Percentge FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal("N", Scalar("SELECT WheReject FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal("02/12/2026", Scalar("SELECT PaymentDt FROM CRT_tTopScores WHERE SlNo = @p0", Key))
    End Sub
End Class
