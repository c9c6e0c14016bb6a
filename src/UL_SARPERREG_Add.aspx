<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_SARPERREG_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>SARFAESI Permission Register</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="SARFAESI Permission Register" /></td>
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
          <td class="TDNameAdd"><asp:Label id="LTXTBDPSanRef" runat="server" Text="BDP Sanction Reference" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBDPSanRef" runat="server" /> <asp:Label id="VTXTBDPSanRef" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranch_ID" runat="server" Text="Branch ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch_ID" runat="server" /> <input type="button" id="TTFTXTBranch_ID" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTBranch_ID" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTNam_Of_Product" runat="server" Text="Name Of Product" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTNam_Of_Product" runat="server" /> <input type="button" id="TTFTXTNam_Of_Product" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTNam_Of_Product" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTAccNo" runat="server" Text="Account No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAccNo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTNam_Of_Borrower" runat="server" Text="Name Of Borrower" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTNam_Of_Borrower" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNLoan_Amt_Sanctioned" runat="server" Text="Loan Amount Sanctioned" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNLoan_Amt_Sanctioned" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDAs_On_Date_TEXT" runat="server" Text="As On Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDAs_On_Date" runat="server" /> <asp:Label id="VTTDAs_On_Date_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPre_Dues" runat="server" Text="Present Dues" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPre_Dues" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNInt_Pen_Total" runat="server" Text="Interest Penalty Total" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNInt_Pen_Total" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_ForClosure_TEXT" runat="server" Text="Date Of Foreclosure" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_ForClosure" runat="server" /> <asp:Label id="VTTDDat_Of_ForClosure_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Ho_Per_TEXT" runat="server" Text="Date Of Head Office Permission" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Ho_Per" runat="server" /> <asp:Label id="VTTDDat_Of_Ho_Per_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Handle_LAD_TEXT" runat="server" Text="Date Of Handing Over To LAD" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Handle_LAD" runat="server" /> <asp:Label id="VTTDDat_Of_Handle_LAD_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULOriginalFile" runat="server" Text="Original File" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULOriginalFile" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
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
    <input type="hidden" id="HDNBrdid" runat="server" />
    <input type="hidden" id="HDNBusnsDate" runat="server" />

    <!-- postback triggers: rendered but hidden -->
    <input type="button" id="btnToolHidden" runat="server" style="display:none" />
    <input type="button" id="btnGHUHidden" runat="server" style="display:none" />
    <input type="button" id="btnHdnErrMsg" runat="server" style="display:none" />
    <input type="button" id="btnHidden" runat="server" style="display:none" />
    <input type="button" id="btnChildMnu" runat="server" style="display:none" />
    <input type="button" id="Label1" runat="server" style="display:none" />

    <asp:Xml id="Xml1" runat="server" />
    <asp:Xml id="Xml2" runat="server" />
  </form>
</body>
</html>
