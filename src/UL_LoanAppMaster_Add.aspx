<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_LoanAppMaster_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Loan Application Master</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Loan Application Master" /></td>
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
          <td class="TDNameAdd"><asp:Label id="LTXTBranch_ID" runat="server" Text="Branch ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch_ID" runat="server" /> <input type="button" id="TTFTXTBranch_ID" runat="server" value="..." class="find" /> <asp:Label id="VTXTBranch_ID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTProduct_ID" runat="server" Text="Product ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTProduct_ID" runat="server" /> <input type="button" id="TTFTXTProduct_ID" runat="server" value="..." class="find" /> <asp:Label id="VTXTProduct_ID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTCustomer_ID" runat="server" Text="Customer/Folio No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTCustomer_ID" runat="server" /> <input type="button" id="TTFTXTCustomer_ID" runat="server" value="..." class="find" /> <asp:Label id="VTXTCustomer_ID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTMember_No" runat="server" Text="Member No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTMember_No" runat="server" /> <asp:Label id="VTXTMember_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTAddress" runat="server" Text="Address" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAddress" runat="server" /> <asp:Label id="VTXTAddress" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPupose_Of_Loan" runat="server" Text="Purpose Of Loan" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPupose_Of_Loan" runat="server" /> <asp:Label id="VTXTPupose_Of_Loan" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTSector_Code_No" runat="server" Text="Sector Code No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTSector_Code_No" runat="server" /> <input type="button" id="TTFTXTSector_Code_No" runat="server" value="..." class="find" /> <asp:Label id="VTXTSector_Code_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAMOUNT_Applied" runat="server" Text="Amount Applied" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAMOUNT_Applied" runat="server" /> <asp:Label id="VTTNAMOUNT_Applied" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAMOUNT_Recommended" runat="server" Text="Amount Recommended" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAMOUNT_Recommended" runat="server" /> <asp:Label id="VTTNAMOUNT_Recommended" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTQuery_Raised" runat="server" Text="Query Raised" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTQuery_Raised" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Query_Raised_TEXT" runat="server" Text="Date Of Query Raised" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Query_Raised" runat="server" /> <asp:Label id="VTTDDat_Of_Query_Raised_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTReply_Received" runat="server" Text="Reply Received" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTReply_Received" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Reply_Received_TEXT" runat="server" Text="Date Of Reply Received" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Reply_Received" runat="server" /> <asp:Label id="VTTDDat_Of_Reply_Received_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmount_Sanctioned" runat="server" Text="Amount Sanctioned" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmount_Sanctioned" runat="server" /> <asp:Label id="VTTNAmount_Sanctioned" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Sanction_TEXT" runat="server" Text="Date Of Sanction" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Sanction" runat="server" /> <asp:Label id="VTTDDat_Of_Sanction_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTSanction_Authority" runat="server" Text="Sanction Authority" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTSanction_Authority" runat="server" /> <input type="button" id="TTFTXTSanction_Authority" runat="server" value="..." class="find" /> <asp:Label id="VTXTSanction_Authority" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTEMP_No" runat="server" Text="Employee No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTEMP_No" runat="server" /> <input type="button" id="TTFTXTEMP_No" runat="server" value="..." class="find" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTEMP_Name" runat="server" Text="Employee Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTEMP_Name" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Despatch_TEXT" runat="server" Text="Date Of Despatch" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Despatch" runat="server" /> <asp:Label id="VTTDDat_Of_Despatch_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLoanAccNo" runat="server" Text="Loan Acc No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLoanAccNo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDBCSReceivedOn_TEXT" runat="server" Text="BCS Received On" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDBCSReceivedOn" runat="server" /> <asp:Label id="VTTDBCSReceivedOn_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDEUCReceivedOn_TEXT" runat="server" Text="EUC Received On" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDEUCReceivedOn" runat="server" /> <asp:Label id="VTTDEUCReceivedOn_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_RemainderBCS_TEXT" runat="server" Text="Date Of Reminder BCS" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_RemainderBCS" runat="server" /> <asp:Label id="VTTDDat_Of_RemainderBCS_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_RemainderEUC_TEXT" runat="server" Text="Date Of Reminder EUC" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_RemainderEUC" runat="server" /> <asp:Label id="VTTDDat_Of_RemainderEUC_TEXT" runat="server" CssClass="mandatorylabel" /></td>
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
    <input type="hidden" id="HDNHddnBusdt" runat="server" />
    <input type="hidden" id="HDNHDNOpBrId" runat="server" />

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
