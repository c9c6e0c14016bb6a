Option Strict On
Option Explicit On

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    '''<summary>
    '''LTXTamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTamount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTamount1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTamount1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTamount12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTamount12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTarea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTarea As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTawardamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTawardamount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTborrowername control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTborrowername As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTboundaries control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTboundaries As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTbranch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTbranch As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTclosureofloanac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTclosureofloanac As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTd9propertydetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTd9propertydetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTdemandnotice11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTdemandnotice11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTdesignation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTdesignation As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTdocument control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTdocument As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTepamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTepamount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTepno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTepno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTextent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTextent As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTforeclosure control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTforeclosure As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTforeclosure13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTforeclosure13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXThighestbid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXThighestbid As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTimmovable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTimmovable As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTloanno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTloanno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTlsono control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTlsono As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmeasur control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmeasur As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmno1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmno1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmno2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmno2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmno3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmno3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmno4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmno4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmortgagetype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmortgagetype As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmovable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmovable As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTmpno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTmpno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTopno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTopno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTpaydrawingoffice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTpaydrawingoffice As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTproductname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTproductname As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTregisterednotice12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTregisterednotice12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTroad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTroad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTroi control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTroi As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTroi1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTroi1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTroi2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTroi2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsarfaesi control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsarfaesi As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsdwo1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsdwo1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsdwo2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsdwo2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsdwo3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsdwo3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsdwo4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsdwo4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsnodno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsnodno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTsro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTsro As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTstreet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTstreet As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTtaluk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTtaluk As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTwithdrawl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTwithdrawl As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTwrittenoff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTwrittenoff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LTXTwrittenoffamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LTXTwrittenoffamount As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''MULabjdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULabjdetails As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULackdetails11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULackdetails11 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULackdetails12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULackdetails12 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULackdetails13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULackdetails13 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULaddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULaddress As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULfeedbackreport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULfeedbackreport As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULhearingdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULhearingdate As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULlegalcasespending control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULlegalcasespending As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULmpdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULmpdetails As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULpublicationparticulars control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULpublicationparticulars As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULsaleconfirmation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULsaleconfirmation As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MULstatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MULstatus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TTDabjdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDabjdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDabjorderdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDabjorderdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDasondate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDasondate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDawarddate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDawarddate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd10notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd10notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd2notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd2notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd6notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd6notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd7notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd7notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd8notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd8notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofd9notice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofd9notice As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofdoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofdoc As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofpermission control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofpermission As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofrelease1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofrelease1 As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDdateofwrittenoff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDdateofwrittenoff As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDepdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDepdate As Global.TTDateWeb.TTControl.TTDateWeb
End Class
