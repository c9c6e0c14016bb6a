Option Strict On
Option Explicit On


Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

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
    '''HDNHdnBrId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNHdnBrId As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LMULInt_Penalty_Chages_Paid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULInt_Penalty_Chages_Paid As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULReason_Rephase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULReason_Rephase As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDAs_On_Date_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDAs_On_Date_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDat_Of_Rephasement_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDDat_Of_Rephasement_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNAmt_Rephased control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNAmt_Rephased As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNOrg_Sanction_Amt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNOrg_Sanction_Amt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNPrin_Bal_OutStanding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNPrin_Bal_OutStanding As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNRat_Of_Int_Rephase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTNRat_Of_Int_Rephase As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTBranch_Id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTBranch_Id As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLANo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTLANo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLoan_Acc_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTLoan_Acc_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTManager_Provide_Loan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTManager_Provide_Loan As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTName_Of_The_Borrower control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTName_Of_The_Borrower As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTOrg_Repay_Period control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTOrg_Repay_Period As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTProduct_Name control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTProduct_Name As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTRephase_Period control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTRephase_Period As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTSI_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTSI_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''MULInt_Penalty_Chages_Paid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULInt_Penalty_Chages_Paid As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULReason_Rephase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULReason_Rephase As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TTDAs_On_Date control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDAs_On_Date As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDDat_Of_Rephasement control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDDat_Of_Rephasement As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTFTXTBranch_Id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTFTXTBranch_Id As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTProduct_Name control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTFTXTProduct_Name As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTSI_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTFTXTSI_No As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTNAmt_Rephased control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTNAmt_Rephased As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TTNOrg_Sanction_Amt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTNOrg_Sanction_Amt As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TTNPrin_Bal_OutStanding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTNPrin_Bal_OutStanding As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TTNRat_Of_Int_Rephase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTNRat_Of_Int_Rephase As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTBranch_Id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTBranch_Id As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLANo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTLANo As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLoan_Acc_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTLoan_Acc_No As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTManager_Provide_Loan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTManager_Provide_Loan As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTName_Of_The_Borrower control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTName_Of_The_Borrower As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTOrg_Repay_Period control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTOrg_Repay_Period As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTProduct_Name control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTProduct_Name As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTRephase_Period control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTRephase_Period As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTSI_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTSI_No As Global.TTtext.FRW.TTtext

    '''<summary>
    '''VTTDAs_On_Date_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDAs_On_Date_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDDat_Of_Rephasement_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDDat_Of_Rephasement_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTNAmt_Rephased control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTNAmt_Rephased As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTNOrg_Sanction_Amt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTNOrg_Sanction_Amt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTNPrin_Bal_OutStanding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTNPrin_Bal_OutStanding As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTNRat_Of_Int_Rephase control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTNRat_Of_Int_Rephase As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTBranch_Id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTBranch_Id As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTLANo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTLANo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTLoan_Acc_No control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTLoan_Acc_No As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTName_Of_The_Borrower control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTName_Of_The_Borrower As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTOrg_Repay_Period control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTXTOrg_Repay_Period As Global.System.Web.UI.WebControls.Label
End Class
