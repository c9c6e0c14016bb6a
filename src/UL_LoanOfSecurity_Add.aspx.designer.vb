Partial Public Class UL_LoanOfSecurity_Add

    '''<summary>
    '''btnChildMnu control.
    '''</summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnParent control.
    '''</summary>
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnClose control.
    '''</summary>
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnHome control.
    '''</summary>
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnLogout control.
    '''</summary>
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnExit control.
    '''</summary>
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnHelp control.
    '''</summary>
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnGetIt control.
    '''</summary>
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''Xml1 control.
    '''</summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''Xml2 control.
    '''</summary>
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''msgvalue control.
    '''</summary>
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnGHUHidden control.
    '''</summary>
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''HDNCommon control.
    '''</summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnPageQryStrVal control.
    '''</summary>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScrType control.
    '''</summary>
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgvalue control.
    '''</summary>
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnHdnErrMsg control.
    '''</summary>
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''txtGetIt control.
    '''</summary>
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''btnToolHidden control.
    '''</summary>
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''ToolTxt control.
    '''</summary>
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''PrevToolTxt control.
    '''</summary>
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgTxt control.
    '''</summary>
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnMenuID control.
    '''</summary>
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScreenID control.
    '''</summary>
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''Hdnxml control.
    '''</summary>
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdndt control.
    '''</summary>
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LBLCmpName control.
    '''</summary>
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdMenuPath control.
    '''</summary>
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBankName control.
    '''</summary>
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdPrdDesc control.
    '''</summary>
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBusDt control.
    '''</summary>
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedBy control.
    '''</summary>
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedDate control.
    '''</summary>
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecStatus control.
    '''</summary>
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecModifiedStatus control.
    '''</summary>
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbUsrPnl control.
    '''</summary>
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbDatePnl control.
    '''</summary>
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbOprTag control.
    '''</summary>
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbProcess control.
    '''</summary>
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''HdnStrTag control.
    '''</summary>
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDN_HDU_PK_ID control.
    '''</summary>
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnDynTlBrChange control.
    '''</summary>
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDN_URL control.
    '''</summary>
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNDisableAll control.
    '''</summary>
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''ADDAddress control.
    '''</summary>
    Protected WithEvents ADDAddress As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BTNBTNInterestParameters control.
    '''</summary>
    Protected WithEvents BTNBTNInterestParameters As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''CBODODUnderLein control.
    '''</summary>
    Protected WithEvents CBODODUnderLein As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DTXTLienBrID control.
    '''</summary>
    Protected WithEvents DTXTLienBrID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''DTXTLienPrdID control.
    '''</summary>
    Protected WithEvents DTXTLienPrdID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''HDNHDNAdddressReadOnly control.
    '''</summary>
    Protected WithEvents HDNHDNAdddressReadOnly As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNHDNAddress control.
    '''</summary>
    Protected WithEvents HDNHDNAddress As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNInterestParameters control.
    '''</summary>
    Protected WithEvents HDNInterestParameters As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNOprBrID control.
    '''</summary>
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LADDAddress control.
    '''</summary>
    Protected WithEvents LADDAddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LBTNBTNInterestParameters control.
    '''</summary>
    Protected WithEvents LBTNBTNInterestParameters As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LCBODODUnderLein control.
    '''</summary>
    Protected WithEvents LCBODODUnderLein As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDateOfExpiry_TEXT control.
    '''</summary>
    Protected WithEvents LTTDDateOfExpiry_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDDateOfSanction_TEXT control.
    '''</summary>
    Protected WithEvents LTTDDateOfSanction_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDTransactionDate_TEXT control.
    '''</summary>
    Protected WithEvents LTTDTransactionDate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNLoanAmount control.
    '''</summary>
    Protected WithEvents LTTNLoanAmount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTNROI control.
    '''</summary>
    Protected WithEvents LTTNROI As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTAcctID control.
    '''</summary>
    Protected WithEvents LTXTAcctID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTBankName control.
    '''</summary>
    Protected WithEvents LTXTBankName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTBranchName control.
    '''</summary>
    Protected WithEvents LTXTBranchName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTExpiryDate control.
    '''</summary>
    Protected WithEvents LTXTExpiryDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTJVNO control.
    '''</summary>
    Protected WithEvents LTXTJVNO As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLienAcctID control.
    '''</summary>
    Protected WithEvents LTXTLienAcctID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLienBrID control.
    '''</summary>
    Protected WithEvents LTXTLienBrID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLienLoanAmount control.
    '''</summary>
    Protected WithEvents LTXTLienLoanAmount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLienPrdID control.
    '''</summary>
    Protected WithEvents LTXTLienPrdID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLienROI control.
    '''</summary>
    Protected WithEvents LTXTLienROI As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTLODNo control.
    '''</summary>
    Protected WithEvents LTXTLODNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTOpeningDate control.
    '''</summary>
    Protected WithEvents LTXTOpeningDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TTDDateOfExpiry control.
    '''</summary>
    Protected WithEvents TTDDateOfExpiry As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDDateOfSanction control.
    '''</summary>
    Protected WithEvents TTDDateOfSanction As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDTransactionDate control.
    '''</summary>
    Protected WithEvents TTDTransactionDate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTFTXTAcctID control.
    '''</summary>
    Protected WithEvents TTFTXTAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTBankName control.
    '''</summary>
    Protected WithEvents TTFTXTBankName As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTLienAcctID control.
    '''</summary>
    Protected WithEvents TTFTXTLienAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTLienBrID control.
    '''</summary>
    Protected WithEvents TTFTXTLienBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTFTXTLienPrdID control.
    '''</summary>
    Protected WithEvents TTFTXTLienPrdID As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TTNLoanAmount control.
    '''</summary>
    Protected WithEvents TTNLoanAmount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TTNROI control.
    '''</summary>
    Protected WithEvents TTNROI As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTAcctID control.
    '''</summary>
    Protected WithEvents TXTAcctID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTBankName control.
    '''</summary>
    Protected WithEvents TXTBankName As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTBranchName control.
    '''</summary>
    Protected WithEvents TXTBranchName As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTExpiryDate control.
    '''</summary>
    Protected WithEvents TXTExpiryDate As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTJVNO control.
    '''</summary>
    Protected WithEvents TXTJVNO As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLienAcctID control.
    '''</summary>
    Protected WithEvents TXTLienAcctID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLienBrID control.
    '''</summary>
    Protected WithEvents TXTLienBrID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLienLoanAmount control.
    '''</summary>
    Protected WithEvents TXTLienLoanAmount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLienPrdID control.
    '''</summary>
    Protected WithEvents TXTLienPrdID As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLienROI control.
    '''</summary>
    Protected WithEvents TXTLienROI As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTLODNo control.
    '''</summary>
    Protected WithEvents TXTLODNo As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTOpeningDate control.
    '''</summary>
    Protected WithEvents TXTOpeningDate As Global.TTtext.FRW.TTtext

    '''<summary>
    '''VTTDDateOfExpiry_TEXT control.
    '''</summary>
    Protected WithEvents VTTDDateOfExpiry_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDDateOfSanction_TEXT control.
    '''</summary>
    Protected WithEvents VTTDDateOfSanction_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDTransactionDate_TEXT control.
    '''</summary>
    Protected WithEvents VTTDTransactionDate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTNLoanAmount control.
    '''</summary>
    Protected WithEvents VTTNLoanAmount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTAcctID control.
    '''</summary>
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTBankName control.
    '''</summary>
    Protected WithEvents VTXTBankName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTXTBranchName control.
    '''</summary>
    Protected WithEvents VTXTBranchName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTPGCaption control.
    '''</summary>
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_SecurityDetails control.
    '''</summary>
    Protected WithEvents LTXTGN_SecurityDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_PurchaseDetails control.
    '''</summary>
    Protected WithEvents LTXTGN_PurchaseDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTGN_LienDetails control.
    '''</summary>
    Protected WithEvents LTXTGN_LienDetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnHidden control.
    '''</summary>
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''divDet control.
    '''</summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divKeyF control.
    '''</summary>
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
