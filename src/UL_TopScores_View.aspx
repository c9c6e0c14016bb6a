<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_TopScores_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Top Scores (view)</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
  <script src="/Includes/TTScript.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <table class="header">
      <tr>
        <td><asp:Label id="LBLCmpName" runat="server" CssClass="THeading" /></td>
        <td id="tdBankName" runat="server"></td>
        <td id="tdPrdDesc" runat="server"></td>
        <td id="tdBusDt" runat="server"></td>
      </tr>
      <tr>
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Top Scores" /></td>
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
    <div id="divToolbar"></div>
    <div id="divKeyF" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTSlNo" runat="server" Text="SL.No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTSlNo" runat="server" /> <input type="button" id="TTFTXTSlNo" runat="server" value="..." class="find" /></td>
        </tr>
      </table>
    </div>
    <div id="divDet" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTStudName" runat="server" Text="Name of the student" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTStudName" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTRepBy" runat="server" Text="Represented By(Delegate Name)" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTRepBy" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTMarksObtain" runat="server" Text="Marks Obtained" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTMarksObtain" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNPercentge" runat="server" Text="Percentage(%)" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNPercentge" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTYrPass" runat="server" Text="Month &amp; Year of Passing" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTYrPass" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTInstitName" runat="server" Text="Name of the institution" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTInstitName" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBoard" runat="server" Text="Board" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBoard" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTRank" runat="server" Text="Rank" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTRank" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTAwardGiven" runat="server" Text="Award Given" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAwardGiven" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmountSaction" runat="server" Text="Amount Sactioned" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmountSaction" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranch" runat="server" Text="Branch" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch" runat="server" /> <input type="button" id="TTFTXTBranch" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTBranch" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDPaymentDt_TEXT" runat="server" Text="Payment Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDPaymentDt" runat="server" /> <asp:Label id="VTTDPaymentDt_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTVouchrNo" runat="server" Text="Voucher No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTVouchrNo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCBOWheReject" runat="server" Text="Whether Rejected" /></td>
          <td class="TDValueAdd"><asp:DropDownList id="CBOWheReject" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULRemarks" runat="server" Text="Remarks" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
      </table>
    </div>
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
    <div id="divMsgBox" style="display:none"></div>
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
    <input type="hidden" id="HDNOprBrID" runat="server" />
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
