Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page

    '''<summary>
    '''btnGetIt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Xml1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''Xml2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''msgvalue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnGHUHidden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''HDNCommon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnPageQryStrVal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScrType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgvalue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnHdnErrMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''txtGetIt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''btnToolHidden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''ToolTxt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''PrevToolTxt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgTxt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnMenuID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScreenID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''Hdnxml control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdndt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LBLCmpName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdMenuPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBankName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdPrdDesc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBusDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecModifiedStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbUsrPnl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbDatePnl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbOprTag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbProcess control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''HdnStrTag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDN_HDU_PK_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnDynTlBrChange control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDN_URL control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNDisableAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNHddnBusdt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNHddnBusdt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNHDNOpBrId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNHDNOpBrId As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LMULRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULRemarks As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDBCSReceivedOn_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDBCSReceivedOn_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_Despatch_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_Despatch_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_Query_Raised_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_Query_Raised_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_RemainderBCS_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_RemainderBCS_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_RemainderEUC_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_RemainderEUC_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_Reply_Received_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_Reply_Received_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_Sanction_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_Sanction_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDate_Of_Receipt_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDate_Of_Receipt_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDEUCReceivedOn_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDEUCReceivedOn_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNAMOUNT_Applied control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNAMOUNT_Applied As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNAMOUNT_Recommended control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNAMOUNT_Recommended As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNAmount_Sanctioned control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNAmount_Sanctioned As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTAddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTBranch_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTBranch_ID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTCustomer_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTCustomer_ID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTEMP_Name control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTEMP_Name As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTEMP_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTEMP_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLoanAccNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTLoanAccNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTMember_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTMember_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTProduct_ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTProduct_ID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTPupose_Of_Loan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTPupose_Of_Loan As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTQuery_Raised control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTQuery_Raised As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTReply_Received control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTReply_Received As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTSanction_Authority control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTSanction_Authority As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTSector_Code_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTSector_Code_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTSI_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTSI_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''MULRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TTDBCSReceivedOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDBCSReceivedOn As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDDat_Of_Despatch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDDat_Of_Despatch As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDDat_Of_Query_Raised control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDDat_Of_Query_Raised As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDDat_Of_RemainderBCS control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDDat_Of_RemainderBCS As Global.TTDateWeb.TTControl.TTDateWeb

End Class
