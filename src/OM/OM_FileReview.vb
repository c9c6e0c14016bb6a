Imports TTDataAccess.FRW.TTDataAccess

Namespace OM_INTACCTS

    ''' <summary>
    ''' A file review register. The account id's TextChanged event fills the branch, product and
    ''' sanctioned amount from the account's authorised loan application (CRT_tLoanAPPMaster,
    ''' LoanAccNo); an account it does not know leaves the form as it was.
    ''' </summary>
    Public Class OM_FileReview : Inherits OM_GridRegister

        Private StrAmountCol As String

        Public Sub New(ByVal Table As String, ByVal Grids() As String, ByVal AmountCol As String)
            MyBase.New(Table, Grids, "SlNo")
            StrDsTable = "TBLCONTROL"
            StrAmountCol = AmountCol
        End Sub

        Public Overrides Function FnCallFrmUIEvent(ByVal StrXML As String, ByVal CtlName As String, ByVal EventName As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                If CtlName = "TXTAcctID" And EventName = "TextChanged" Then
                    Dim dtLoan As DataTable = DAComCon.FnGetTable("SELECT Branch_ID, Product_ID, Amount_Sanctioned FROM CRT_tLoanAPPMaster WHERE RecStatus = 'A' AND LoanAccNo = @p0 ORDER BY HDU_PK_ID DESC LIMIT 1", Trim(FnRow()("AcctID") & ""))
                    If dtLoan.Rows.Count > 0 Then
                        FnRow()("BrID") = dtLoan.Rows(0)("Branch_ID") & ""
                        FnRow()("PrdID") = dtLoan.Rows(0)("Product_ID") & ""
                        FnRow()(StrAmountCol) = dtLoan.Rows(0)("Amount_Sanctioned") & ""
                    End If
                End If
                Return FnReply("-1")
            Catch
                Throw
            End Try
        End Function
    End Class

    ''' <summary>File review register above 15 lakhs, keyed by serial number; its financial results grid is a child table.</summary>
    Public Class OM_FileReviewAbove15lakhs : Inherits OM_FileReview
        Public Sub New()
            MyBase.New("CRT_tFileReviewAbove15lakhs", {"FinancialResultForLst3Yrs"}, "LoanAmount")
        End Sub
    End Class

    ''' <summary>File review register up to 15 lakhs, keyed by serial number.</summary>
    Public Class OM_FileReviewupto15lakhs : Inherits OM_FileReview
        Public Sub New()
            MyBase.New("CRT_tFileReviewupto15lakhs", {}, "LoanSanctioned")
        End Sub
    End Class
End Namespace

' The business layer's older name, as the up-to-15-lakhs page imports it.
Namespace Global.THEMEPROCBS.OM_INTACCTS
    Public Class OM_FileReviewupto15lakhs : Inherits WELNONO.OM_INTACCTS.OM_FileReviewupto15lakhs
    End Class
End Namespace
