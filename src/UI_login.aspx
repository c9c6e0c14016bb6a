<%@ Page AutoEventWireup="false" Inherits="WELNONO.UI_login" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Sign in</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
</head>
<body>
  <form id="Form1" runat="server">
    <h1 class="THeading">Sign in</h1>
    <table>
      <tr>
        <td class="TDNameAdd"><label for="TXTUsrId">User ID</label></td>
        <td class="TDValueAdd"><asp:TextBox id="TXTUsrId" runat="server" /></td>
      </tr>
      <tr>
        <td class="TDNameAdd"><label for="TXTPassword">Password</label></td>
        <td class="TDValueAdd"><asp:TextBox id="TXTPassword" runat="server" TextMode="Password" /></td>
      </tr>
      <tr>
        <td></td>
        <td class="TDValueAdd"><asp:Button id="BtnLogin" runat="server" Text="Sign in" /></td>
      </tr>
    </table>
    <p><asp:Label id="LBLMsg" runat="server" CssClass="mandatorylabel" /></p>
  </form>
</body>
</html>
