Namespace OM_INTACCTS
    ''' <summary>SARFAESI register, keyed by branch, product, account and OP number; its grids are child tables.</summary>
    Public Class OM_Sarfaesi : Inherits OM_GridRegister
        Public Sub New()
            MyBase.New("CRT_tSARFAESI", {"GrdCoBorrower", "Mortgagor", "gurantor", "GrdDisburseDetl", "GrdDocument", "GrdMortDetl", "GrdPropertyDetl"}, "BrID", "PrdID", "AcctID", "OpNo")
            StrDsTable = "TBLCONTROL"
        End Sub
    End Class
End Namespace
