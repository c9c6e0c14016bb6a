Namespace OM_INTACCTS
    ''' <summary>Arbitration register, keyed by OP number; its seven grids are child tables.</summary>
    Public Class OM_Arbitration : Inherits OM_GridRegister
        Public Sub New()
            MyBase.New("CRT_tArbitration", {"coborrowername", "mortgagorname", "gurantorname", "disbursementdetails", "documentslist", "mortgagedetails", "propertydetails"}, "opno")
            StrDsTable = "TBLCONTROL"
        End Sub
    End Class
End Namespace
