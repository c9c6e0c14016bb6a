Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

End Class
