<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_LoanOfSecurity_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Loan On Security (view)</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Loan On Security" /></td>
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
          <td class="TDNameAdd"><asp:Label id="LTXTAcctID" runat="server" Text="AcctID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" /> <asp:Label id="VTXTAcctID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
      </table>
    </div>
    <div id="divDet" runat="server">
      <table class="fields">
        <tr><td colspan="2"><asp:Label id="LTXTGN_SecurityDetails" runat="server" CssClass="THeading" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLODNo" runat="server" Text="LODNo" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLODNo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LADDAddress" runat="server" Text="Address" /></td>
          <td class="TDValueAdd"><input type="button" id="ADDAddress" runat="server" value="Address..." /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBankName" runat="server" Text="Bank Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBankName" runat="server" /> <input type="button" id="TTFTXTBankName" runat="server" value="..." class="find" /> <asp:Label id="VTXTBankName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranchName" runat="server" Text="Branch Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranchName" runat="server" /> <asp:Label id="VTXTBranchName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr><td colspan="2"><asp:Label id="LTXTGN_PurchaseDetails" runat="server" CssClass="THeading" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNLoanAmount" runat="server" Text="Loan Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNLoanAmount" runat="server" /> <asp:Label id="VTTNLoanAmount" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDateOfSanction_TEXT" runat="server" Text="Date Of Sanction" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDateOfSanction" runat="server" /> <asp:Label id="VTTDDateOfSanction_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDateOfExpiry_TEXT" runat="server" Text="Date Of Expiry" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDateOfExpiry" runat="server" /> <asp:Label id="VTTDDateOfExpiry_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNROI" runat="server" Text="Rate Of Interest" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNROI" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LBTNBTNInterestParameters" runat="server" Text="InterestParameters" /></td>
          <td class="TDValueAdd"><input type="button" id="BTNBTNInterestParameters" runat="server" value="InterestParameters..." /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDTransactionDate_TEXT" runat="server" Text="Transaction Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDTransactionDate" runat="server" /> <asp:Label id="VTTDTransactionDate_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCBODODUnderLein" runat="server" Text="DODUnderLein" /></td>
          <td class="TDValueAdd"><asp:DropDownList id="CBODODUnderLein" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTJVNO" runat="server" Text="JV NO" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTJVNO" runat="server" /></td>
        </tr>
        <tr><td colspan="2"><asp:Label id="LTXTGN_LienDetails" runat="server" CssClass="THeading" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLienBrID" runat="server" Text="BrID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLienBrID" runat="server" /> <input type="button" id="TTFTXTLienBrID" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTLienBrID" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLienPrdID" runat="server" Text="PrdID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLienPrdID" runat="server" /> <input type="button" id="TTFTXTLienPrdID" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTLienPrdID" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLienAcctID" runat="server" Text="AcctID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLienAcctID" runat="server" /> <input type="button" id="TTFTXTLienAcctID" runat="server" value="..." class="find" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLienLoanAmount" runat="server" Text="DepositAmount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLienLoanAmount" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTOpeningDate" runat="server" Text="OpeningDate" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTOpeningDate" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTExpiryDate" runat="server" Text="ExpiryDate" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTExpiryDate" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLienROI" runat="server" Text="LienROI" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLienROI" runat="server" /></td>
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
    <input type="hidden" id="HDNHDNAddress" runat="server" />
    <input type="hidden" id="HDNHDNAdddressReadOnly" runat="server" />
    <input type="hidden" id="HDNInterestParameters" runat="server" />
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
