Namespace OM_INTACCTS
    ''' <summary>
    ''' Staff loan master register, keyed by loan id. The loan account number's change fills the
    ''' name, amount and date of the loan from the authorised loan application holding that account;
    ''' other events (the moratorium's change) return the form as it is.
    ''' </summary>
    Public Class OM_LoanMasterEntry : Inherits OM_Base
        Public Sub New()
            MyBase.New("CRT_tLoanMasterStaff", "LonID")
        End Sub

        Public Overrides Function FnCallFrmUIEvent(ByVal StrXML As String, ByVal CtlName As String, ByVal EventName As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                Dim drRec As DataRow = FnRow()
                If CtlName & "." & EventName = "TXTLonAcctNo.TextChanged" Then
                        Dim dtApp As DataTable = TTDataAccess.FRW.TTDataAccess.DAComCon.FnGetTable("SELECT EMP_Name, Amount_Sanctioned, Dat_Of_Sanction FROM CRT_tLoanAPPMaster WHERE RecStatus = 'A' AND LoanAccNo = @p0 ORDER BY HDU_PK_ID DESC LIMIT 1", Trim(drRec("LonAcctNo") & ""))
                        If dtApp.Rows.Count > 0 Then
                            drRec("Name") = dtApp.Rows(0)("EMP_Name")
                            drRec("LonAmt") = dtApp.Rows(0)("Amount_Sanctioned")
                            drRec("LonDte") = dtApp.Rows(0)("Dat_Of_Sanction")
                        End If
                End If
                Return FnReply("-1")
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace
Namespace INTACCTS.OM
    Public Class OM_LoanMasterEntry : Inherits OM_INTACCTS.OM_LoanMasterEntry
    End Class
End Namespace
