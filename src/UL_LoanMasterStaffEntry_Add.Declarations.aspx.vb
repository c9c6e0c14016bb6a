Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Web
Imports System.Web.UI
Imports System.Math
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

#End Region

End Class
