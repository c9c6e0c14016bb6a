Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    '''<summary>
    '''btnAddToGRDmortgagedetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddToGRDmortgagedetails As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnAddToGRDmortgagorname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddToGRDmortgagorname As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnAddToGRDpropertydetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddToGRDpropertydetails As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''GRDcoborrowername control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDcoborrowername As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDdisbursementdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDdisbursementdetails As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDdocumentslist control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDdocumentslist As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDgurantorname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDgurantorname As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDmortgagedetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDmortgagedetails As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDmortgagorname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDmortgagorname As Global.THEMEPROCBS.Grid

    '''<summary>
    '''GRDpropertydetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GRDpropertydetails As Global.THEMEPROCBS.Grid

    '''<summary>
    '''HDNhdnbusineeread1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusineeread1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusiness1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusiness1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddress2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddress2 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddress3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddress3 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddress4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddress4 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddressread2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddressread2 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddressread3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddressread3 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnbusinessaddressread4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnbusinessaddressread4 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidence1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidence1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddress2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddress2 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddress3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddress3 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddress4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddress4 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddressread2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddressread2 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddressread3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddressread3 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceaddressread4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceaddressread4 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNhdnresidenceread1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNhdnresidenceread1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNOprBrID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNOprBrID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LADDbusinessaddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDbusinessaddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDbusinessaddress2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDbusinessaddress2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDbusinessaddress3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDbusinessaddress3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDbusinessaddress4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDbusinessaddress4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDresidenceaddress1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDresidenceaddress1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDresidenceaddress2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDresidenceaddress2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDresidenceaddress3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDresidenceaddress3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LADDresidenceaddress4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LADDresidenceaddress4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULabjdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULabjdetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULackdetails11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULackdetails11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULackdetails12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULackdetails12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULackdetails13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULackdetails13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULaddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULaddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULfeedbackreport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULfeedbackreport As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULhearingdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULhearingdate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULlegalcasespending control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULlegalcasespending As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULmpdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULmpdetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULpublicationparticulars control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULpublicationparticulars As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULsaleconfirmation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULsaleconfirmation As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LMULstatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LMULstatus As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDabjdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDabjdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDabjorderdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDabjorderdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDasondate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDasondate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDawarddate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDawarddate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd10notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd10notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd2notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd2notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd6notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd6notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd7notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd7notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd8notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd8notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofd9notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofd9notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofdoc_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofdoc_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofpermission_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofpermission_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofrelease1_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofrelease1_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDdateofwrittenoff_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDdateofwrittenoff_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDepdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDepdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDfillingdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDfillingdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDmortgagedate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDmortgagedate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDmpdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDmpdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDorderdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDorderdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDpublicationdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDpublicationdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDsalecertificatedate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDsalecertificatedate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDsaledate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDsaledate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTTDstatement_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTTDstatement_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTabjamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTabjamount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTabjno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTabjno As Global.System.Web.UI.WebControls.Label

End Class
