Option Strict On
Option Explicit On


Partial Public Class UL_BnkGuarntReg_View
    Inherits Global.System.Web.UI.Page

End Class
