<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_LoanMasterStaffEntry_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Staff Loan Master Entry</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Staff Loan Master Entry" /></td>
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
          <td class="TDNameAdd"><asp:Label id="LTXTLonID" runat="server" Text="Loan ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLonID" runat="server" /> <input type="button" id="TTFTXTLonID" runat="server" value="..." class="find" /> <asp:Label id="VTXTLonID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
      </table>
    </div>
    <div id="divDet" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLonType" runat="server" Text="Loan Type" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLonType" runat="server" /> <input type="button" id="TTFTXTLonType" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTLonType" runat="server" ReadOnly="true" /> <asp:Label id="VTXTLonType" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLonAcctNo" runat="server" Text="Loan Account No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLonAcctNo" runat="server" AutoPostBack="true" /> <input type="button" id="TTFTXTLonAcctNo" runat="server" value="..." class="find" /> <asp:Label id="VTXTLonAcctNo" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLSONo" runat="server" Text="LSO No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLSONo" runat="server" /> <input type="button" id="TTFTXTLSONo" runat="server" value="..." class="find" /> <asp:Label id="VTXTLSONo" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLSONUM" runat="server" Text="LSO Number" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLSONUM" runat="server" /> <asp:Label id="VTXTLSONUM" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDLSODte_TEXT" runat="server" Text="LSO Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDLSODte" runat="server" /> <asp:Label id="VTTDLSODte_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTName" runat="server" Text="Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTName" runat="server" /> <asp:Label id="VTXTName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNLonAmt" runat="server" Text="Loan Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNLonAmt" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDLonDte_TEXT" runat="server" Text="Loan Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDLonDte" runat="server" /> <asp:Label id="VTTDLonDte_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDLonExpyDte_TEXT" runat="server" Text="Loan Expiry Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDLonExpyDte" runat="server" /> <asp:Label id="VTTDLonExpyDte_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCBOVehType" runat="server" Text="Vehicle Type" /></td>
          <td class="TDValueAdd"><asp:DropDownList id="CBOVehType" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCBORecType" runat="server" Text="Recovery Type" /></td>
          <td class="TDValueAdd"><asp:DropDownList id="CBORecType" runat="server" /> <asp:Label id="VCBORecType" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTRepayPerd" runat="server" Text="Repayment Period" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTRepayPerd" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPrinRecPerdYrs" runat="server" Text="Principal Recovery Period Yrs" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPrinRecPerdYrs" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPrinRecPerdMnths" runat="server" Text="Principal Recovery Period Months" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPrinRecPerdMnths" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPrinRecPerdDays" runat="server" Text="Principal Recovery Period Days" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPrinRecPerdDays" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNPrinInstAmt" runat="server" Text="Principal Installment Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNPrinInstAmt" runat="server" /> <asp:Label id="VTTNPrinInstAmt" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDPrinRecStrtDte_TEXT" runat="server" Text="Principal Recovery Start Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDPrinRecStrtDte" runat="server" /> <asp:Label id="VTTDPrinRecStrtDte_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTIntRecPerd" runat="server" Text="Interest Recovery Period" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTIntRecPerd" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNIntInstAmt" runat="server" Text="Interest Installment Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNIntInstAmt" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDIntRecStrtDte_TEXT" runat="server" Text="Interest Recovery Start Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDIntRecStrtDte" runat="server" /> <asp:Label id="VTTDIntRecStrtDte_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LBTNInterestRate" runat="server" Text="Rate of Interest" /></td>
          <td class="TDValueAdd"><input type="button" id="BTNInterestRate" runat="server" value="Rate of Interest..." /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTMoratPrdMnth" runat="server" Text="Moratorium Periods Months" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTMoratPrdMnth" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTMoratPrdDays" runat="server" Text="Moratorium Period Days" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTMoratPrdDays" runat="server" AutoPostBack="true" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBrName" runat="server" Text="Branch Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBrName" runat="server" /> <asp:Label id="VTXTBrName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTStreet" runat="server" Text="Street" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTStreet" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTCity" runat="server" Text="City" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTCity" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTState" runat="server" Text="State" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTState" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPincode" runat="server" Text="Pincode" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPincode" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPhone" runat="server" Text="Phone" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPhone" runat="server" /></td>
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
    <input type="hidden" id="HDNROI" runat="server" />
    <input type="hidden" id="HDNIntParam" runat="server" />
    <input type="hidden" id="HDNOprbrid" runat="server" />
    <input type="button" id="btnToolHidden" runat="server" style="display:none" />
    <input type="button" id="btnGHUHidden" runat="server" style="display:none" />
    <input type="button" id="btnHdnErrMsg" runat="server" style="display:none" />
    <input type="button" id="btnHidden" runat="server" style="display:none" />
    <input type="button" id="btnChildMnu" runat="server" style="display:none" />
    <input type="button" id="Button1" runat="server" style="display:none" />
    <asp:Xml id="Xml1" runat="server" />
    <asp:Xml id="Xml2" runat="server" />
  </form>
</body>
</html>
