<%@ Page AutoEventWireup="false" Inherits="WELNONO.TTErrPage" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Error</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
</head>
<body>
  <form id="Form1" runat="server">
    <h1 class="THeading">An error occurred</h1>
    <p><asp:Label id="LBLErrMsg" runat="server" /></p>
    <p><a href="/UI_Home.aspx">Back to the home page</a></p>
  </form>
</body>
</html>
