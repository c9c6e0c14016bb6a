<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_PENWAIREG_View" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Penalty Waiver Register</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Penalty Waiver Register" /></td>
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
          <td class="TDValueAdd"><tt:TTtext id="TXTSI_No" runat="server" /></td>
        </tr>
      </table>
    </div>

    <!-- detail fields -->
    <div class="det">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTDate_Of_Receipt" runat="server" Text="Date Of Receipt" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTDate_Of_Receipt" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLANo" runat="server" Text="LA No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLANo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBranch_Id" runat="server" Text="Branch Id" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBranch_Id" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTProduct_Name" runat="server" Text="Product Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTProduct_Name" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTAccNo" runat="server" Text="Account No" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAccNo" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTName_Of_The_Party" runat="server" Text="Name Of The Party" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTName_Of_The_Party" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTName_Of_Gurantor" runat="server" Text="Name Of Guarantor" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTName_Of_Gurantor" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTLoan_Amount" runat="server" Text="Loan Amount" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTLoan_Amount" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTTotal_Dues" runat="server" Text="Total Dues" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTTotal_Dues" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTInt_Penalty_Charge" runat="server" Text="Interest Penalty Charge" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTInt_Penalty_Charge" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTPenalty_Waived" runat="server" Text="Penalty Waived" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTPenalty_Waived" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTDat_Of_Sanction" runat="server" Text="Date Of Sanction" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTDat_Of_Sanction" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTTot_Amt_Collected" runat="server" Text="Total Amount Collected" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTTot_Amt_Collected" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTDat_Of_Collection" runat="server" Text="Date Of Collection" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTDat_Of_Collection" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTRemarks" runat="server" Text="Remarks" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTRemarks" runat="server" /></td>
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
