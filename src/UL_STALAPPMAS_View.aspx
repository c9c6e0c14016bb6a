<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_STALAPPMAS_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Staff Loan Application Master (View)</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
  <script src="/Includes/TTScript.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <!-- header -->
    <table class="header">
      <tr>
        <td><asp:Label id="LBLCmpName" runat="server" CssClass="THeading" /></td>
        <td id="tdBankName" runat="server"></td>
        <td id="tdPrdDesc" runat="server"></td>
        <td id="tdBusDt" runat="server"></td>
      </tr>
      <tr>
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Staff Loan Application Master" /></td>
        <td id="tdMenuPath" runat="server" colspan="3"></td>
      </tr>
      <tr>
        <td colspan="4">
          <input type="button" id="BtnParent" runat="server" value="Up" />
          <input type="button" id="BtnClose" runat="server" value="Close" />
          <input type="button" id="BtnHome" runat="server" value="Home" onclick="FnLinkUp('/UI_Home.aspx');" />
          <input type="button" id="BtnLogout" runat="server" value="Sign out" onclick="FnLinkUp('/UI_login.aspx');" />
          <input type="button" id="BtnExit" runat="server" value="Exit" onclick="FnLinkUp('/UI_Home.aspx');" />
          <input type="button" id="BtnHelp" runat="server" value="Help" disabled="disabled" />
          <input type="text" id="txtGetIt" runat="server" size="20" />
          <input type="button" id="btnGetIt" runat="server" value="Go" />
        </td>
      </tr>
    </table>

    <!-- toolbar, drawn by objTB.Build -->
    <div id="divToolbar"></div>

    <!-- key fields -->
    <div id="divKeyF" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTSI_No" runat="server" Text="Serial No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTSI_No" runat="server" /> <input type="button" id="TTFTXTSI_No" runat="server" value="..." class="find" /> <asp:Label id="VTXTSI_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
      </table>
    </div>

    <!-- detail fields -->
    <div id="divDet" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDate_Of_Receipt_TEXT" runat="server" Text="Date Of Receipt" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDate_Of_Receipt" runat="server" /> <asp:Label id="VTTDDate_Of_Receipt_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranch" runat="server" Text="Branch" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch" runat="server" /> <input type="button" id="TTFTXTBranch" runat="server" value="..." class="find" /> <asp:Label id="VTXTBranch" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLoan_Application_No" runat="server" Text="Loan Application No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLoan_Application_No" runat="server" /> <asp:Label id="VTXTLoan_Application_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTEmployee_No" runat="server" Text="Employee No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTEmployee_No" runat="server" /> <input type="button" id="TTFTXTEmployee_No" runat="server" value="..." class="find" /> <asp:Label id="VTXTEmployee_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTEmployee_Name" runat="server" Text="Employee Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTEmployee_Name" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTDesignation" runat="server" Text="Designation" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTDesignation" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranchWhereWorking" runat="server" Text="BranchWhereWorking" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranchWhereWorking" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTType_Of_Loan" runat="server" Text="Type Of Loan" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTType_Of_Loan" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPurpose" runat="server" Text="Purpose" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPurpose" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNLoan_Amount_Requested" runat="server" Text="Loan Amount Requested" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNLoan_Amount_Requested" runat="server" /> <asp:Label id="VTTNLoan_Amount_Requested" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmount_Recommended" runat="server" Text="Amount Recommended" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmount_Recommended" runat="server" /> <asp:Label id="VTTNAmount_Recommended" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmount_Sanctioned" runat="server" Text="Amount Sanctioned" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmount_Sanctioned" runat="server" /> <asp:Label id="VTTNAmount_Sanctioned" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDate_Of_Sanction_TEXT" runat="server" Text="Date Of Sanction" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDate_Of_Sanction" runat="server" /> <asp:Label id="VTTDDate_Of_Sanction_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
      </table>
    </div>

    <!-- status bar -->
    <table class="statusbar">
      <tr>
        <td id="sbUsrPnl" runat="server"></td>
        <td id="sbDatePnl" runat="server"></td>
        <td id="sbRecStatus" runat="server"></td>
        <td id="sbRecModifiedStatus" runat="server"></td>
        <td id="sbModifiedBy" runat="server"></td>
        <td id="sbModifiedDate" runat="server"></td>
        <td id="sbOprTag" runat="server"></td>
        <td><asp:Label id="sbProcess" runat="server" /></td>
      </tr>
    </table>
    <asp:Label id="msgvalue" runat="server" />

    <!-- message box, filled by FnDispMsg -->
    <div id="divMsgBox" style="display:none"></div>

    <!-- round-trip state -->
    <input type="hidden" id="ToolTxt" runat="server" />
    <input type="hidden" id="PrevToolTxt" runat="server" />
    <input type="hidden" id="HdnPageQryStrVal" runat="server" />
    <input type="hidden" id="HdnScrType" runat="server" />
    <input type="hidden" id="HdnErrMsgvalue" runat="server" />
    <input type="hidden" id="HdnErrMsgTxt" runat="server" />
    <input type="hidden" id="HdnDynTlBrChange" runat="server" />
    <input type="hidden" id="HdnStrTag" runat="server" />
    <input type="hidden" id="HdnMenuID" runat="server" />
    <input type="hidden" id="HdnScreenID" runat="server" />
    <input type="hidden" id="HDNDisableAll" runat="server" />
    <input type="hidden" id="HDN_URL" runat="server" />
    <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
    <input type="hidden" id="HDNCommon" runat="server" />
    <input type="hidden" id="Hdnxml" runat="server" />
    <input type="hidden" id="hdndt" runat="server" />
    <input type="hidden" id="HDNHiddBrid" runat="server" />
    <input type="hidden" id="HDNBusnsDate" runat="server" />

    <!-- postback triggers: rendered but hidden -->
    <input type="button" id="btnToolHidden" runat="server" style="display:none" />
    <input type="button" id="btnGHUHidden" runat="server" style="display:none" />
    <input type="button" id="btnHdnErrMsg" runat="server" style="display:none" />
    <input type="button" id="btnHidden" runat="server" style="display:none" />
    <input type="button" id="btnChildMnu" runat="server" style="display:none" />

    <asp:Xml id="Xml1" runat="server" />
    <asp:Xml id="Xml2" runat="server" />
  </form>
</body>
</html>
