<%@ Page AutoEventWireup="false" Inherits="WELNONO.UI_Home" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Home</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
</head>
<body>
  <form id="Form1" runat="server">
    <table class="header">
      <tr>
        <td><asp:Label id="LBLCmpName" runat="server" CssClass="THeading" /></td>
        <td><asp:Label id="LBLUser" runat="server" /></td>
        <td><asp:Button id="BtnLogout" runat="server" Text="Sign out" /></td>
      </tr>
    </table>
    <asp:Literal id="LITMenu" runat="server" />
  </form>
</body>
</html>
