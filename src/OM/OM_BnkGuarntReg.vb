Namespace INTACCTS.OM
    ''' <summary>Bank guarantee register, keyed by branch, product and account.</summary>
    Public Class OMINTAcctBnkGuarReg : Inherits WELNONO.OM_INTACCTS.OM_Base
        Public Sub New()
            MyBase.New("INT_tBnkGuarntReg", "BrID", "PrdID", "AcctID")
        End Sub
    End Class
End Namespace

' The older name the Add page imports (THEMEPROCBS.INTACCTS.OM).
Namespace Global.THEMEPROCBS.INTACCTS.OM
    Public Class OMINTAcctBnkGuarReg : Inherits WELNONO.INTACCTS.OM.OMINTAcctBnkGuarReg
    End Class
End Namespace
