<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_BnkGuarntReg_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Bank Guarantee Register</title>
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
        <td><asp:Label id="LTXTPGCaption" runat="server" CssClass="THeading" Text="Bank Guarantee Register" /></td>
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

    <!-- child menu: Xml2 holds menubars/menus/items, ChildMenu.xsl draws it -->
    <asp:Xml id="Xml2" runat="server" TransformSource="/Includes/ChildMenu.xsl" />

    <!-- key fields -->
    <div id="divKeyF" runat="server">
      <table class="fields">
        <tr><td colspan="2" class="THeading"><asp:Label id="LTXTGN_AccountDetails" runat="server" Text="Account Details" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBrID" runat="server" Text="Branch ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTBrID" runat="server" ReadOnly="true" /> <asp:Label id="VTXTBrID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LLBLPrdID" runat="server" Text="Product ID" /></td>
          <td class="TDValueAdd"><asp:TextBox id="LBLPrdID" runat="server" /> <asp:Label id="VLBLPrdID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTAcctID" runat="server" Text="Account ID" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTAcctID" runat="server" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." class="find" /> <asp:Label id="VTXTAcctID" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
      </table>
    </div>

    <!-- detail fields -->
    <div id="divDet" runat="server">
      <table class="fields">
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTCusID" runat="server" Text="Customer/Folio NO" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTCusID" runat="server" /> <input type="button" id="TTFTXTCusID" runat="server" value="..." class="find" /> <asp:TextBox id="DTXTCusID" runat="server" ReadOnly="true" /></td>
        </tr>
        <tr><td colspan="2" class="THeading"><asp:Label id="LTXTGN_GuaranteeDetails" runat="server" Text="Guarantee Details" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBnkGuarntName" runat="server" Text="Applicant's Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBnkGuarntName" runat="server" /> <asp:Label id="VTXTBnkGuarntName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTBeneficiaryName" runat="server" Text="Beneficiary Name" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTBeneficiaryName" runat="server" /> <asp:Label id="VTXTBeneficiaryName" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmtofGuarnt" runat="server" Text="Amount of Guarantee" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmtofGuarnt" runat="server" /> <asp:Label id="VTTNAmtofGuarnt" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTXTDOIofGuarnt" runat="server" Text="DOI of Guarantee" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TXTDOIofGuarnt" runat="server" /> <asp:Label id="VTXTDOIofGuarnt" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNPeriodofGuarnt" runat="server" Text="Period of Guarantee in Months" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNPeriodofGuarnt" runat="server" /> <asp:Label id="VTTNPeriodofGuarnt" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDDueDateOfGuarnt_TEXT" runat="server" Text="Due Date Of Guarantee" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDDueDateOfGuarnt" runat="server" /> <asp:Label id="VTTDDueDateOfGuarnt_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNAmtofGuarntFeePaid" runat="server" Text="Amount of Guarantee Fee Paid" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNAmtofGuarntFeePaid" runat="server" /> <asp:Label id="VTTNAmtofGuarntFeePaid" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTNCashMargin" runat="server" Text="Cash Margin" /></td>
          <td class="TDValueAdd"><tt:TTtext id="TTNCashMargin" runat="server" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULCollateralSecurity" runat="server" Text="Collateral Security" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULCollateralSecurity" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULDocuments" runat="server" Text="Documents" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULDocuments" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
        <tr><td colspan="2" class="THeading"><asp:Label id="LTXTGN_OtherDetails" runat="server" Text="Other Details" /></td></tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDReqReceivedfrmcustDate_TEXT" runat="server" Text="Requisition Received From Customer Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDReqReceivedfrmcustDate" runat="server" /> <asp:Label id="VTTDReqReceivedfrmcustDate_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LTTDCollectingbackGuarntdeedDate_TEXT" runat="server" Text="Collecting back Guarnt deed Date" /></td>
          <td class="TDValueAdd"><td:TTDateWeb id="TTDCollectingbackGuarntdeedDate" runat="server" /> <asp:Label id="VTTDCollectingbackGuarntdeedDate_TEXT" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCHKissueofletterofGuarntReview" runat="server" Text="Issue of letter of Guarnt Review" /></td>
          <td class="TDValueAdd"><asp:CheckBox id="CHKissueofletterofGuarntReview" runat="server" /> <asp:Label id="VCHKissueofletterofGuarntReview" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCBOStatus" runat="server" Text="Status" /></td>
          <td class="TDValueAdd"><asp:DropDownList id="CBOStatus" runat="server" /> <asp:Label id="VCBOStatus" runat="server" CssClass="mandatorylabel" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LMULRemark" runat="server" Text="Remark" /></td>
          <td class="TDValueAdd"><asp:TextBox id="MULRemark" runat="server" TextMode="MultiLine" Rows="3" Columns="40" /></td>
        </tr>
        <tr>
          <td class="TDNameAdd"><asp:Label id="LCHKIsRenewal" runat="server" Text="IsRenewal" /></td>
          <td class="TDValueAdd"><asp:CheckBox id="CHKIsRenewal" runat="server" /></td>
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
    <input type="hidden" id="HDNBusnsDt" runat="server" />
    <input type="hidden" id="HDNOprBrID" runat="server" />

    <!-- postback triggers: rendered but hidden -->
    <input type="button" id="btnToolHidden" runat="server" style="display:none" />
    <input type="button" id="btnGHUHidden" runat="server" style="display:none" />
    <input type="button" id="btnHdnErrMsg" runat="server" style="display:none" />
    <input type="button" id="btnHidden" runat="server" style="display:none" />
    <input type="button" id="btnChildMnu" runat="server" style="display:none" />

    <asp:Xml id="Xml1" runat="server" />
  </form>
</body>
</html>
