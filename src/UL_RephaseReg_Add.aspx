<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_RephaseReg_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Rephasement Register</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Rephasement Register" /></td>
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
          <td class="TDNameAdd"><asp:Label id="LTXTLANo" runat="server" Text="LANo" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLANo" runat="server" /> <asp:Label id="VTXTLANo" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranch_Id" runat="server" Text="Branch Id" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch_Id" runat="server" /> <input type="button" id="TTFTXTBranch_Id" runat="server" value="..." class="find" /> <asp:Label id="VTXTBranch_Id" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTProduct_Name" runat="server" Text="Product Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTProduct_Name" runat="server" /> <input type="button" id="TTFTXTProduct_Name" runat="server" value="..." class="find" /> <asp:Label id="VTXTProduct_Name" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLoan_Acc_No" runat="server" Text="Loan Acc No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLoan_Acc_No" runat="server" /> <asp:Label id="VTXTLoan_Acc_No" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTName_Of_The_Borrower" runat="server" Text="Name Of The Borrower" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTName_Of_The_Borrower" runat="server" /> <asp:Label id="VTXTName_Of_The_Borrower" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDAs_On_Date_TEXT" runat="server" Text="As On Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDAs_On_Date" runat="server" /> <asp:Label id="VTTDAs_On_Date_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNOrg_Sanction_Amt" runat="server" Text="Original Sanction Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNOrg_Sanction_Amt" runat="server" /> <asp:Label id="VTTNOrg_Sanction_Amt" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNPrin_Bal_OutStanding" runat="server" Text="Principal Balance OutStanding" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNPrin_Bal_OutStanding" runat="server" /> <asp:Label id="VTTNPrin_Bal_OutStanding" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTOrg_Repay_Period" runat="server" Text="Original Repayment Period" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTOrg_Repay_Period" runat="server" /> <asp:Label id="VTXTOrg_Repay_Period" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmt_Rephased" runat="server" Text="Amount Rephased" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmt_Rephased" runat="server" /> <asp:Label id="VTTNAmt_Rephased" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDat_Of_Rephasement_TEXT" runat="server" Text="Date Of Rephasement" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDat_Of_Rephasement" runat="server" /> <asp:Label id="VTTDDat_Of_Rephasement_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTRephase_Period" runat="server" Text="Rephasement Period" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTRephase_Period" runat="server" /> <asp:Label id="VTXTRephase_Period" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNRat_Of_Int_Rephase" runat="server" Text="Rate Of Interest at the Time Of Rephasement" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNRat_Of_Int_Rephase" runat="server" /> <asp:Label id="VTTNRat_Of_Int_Rephase" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULInt_Penalty_Chages_Paid" runat="server" Text="Whether Upto Interest Penalty Charges Paid" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULInt_Penalty_Chages_Paid" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULReason_Rephase" runat="server" Text="Reason For Rephasement" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULReason_Rephase" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTManager_Provide_Loan" runat="server" Text="Manager Who Originally Provide The Loan" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTManager_Provide_Loan" runat="server" /></td>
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
    <input type="hidden" id="HDNHdnBrId" runat="server" />
    <input type="hidden" id="HDNOprBrID" runat="server" />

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
