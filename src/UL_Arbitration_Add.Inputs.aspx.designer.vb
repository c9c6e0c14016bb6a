Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    '''<summary>
    '''TTDfillingdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDfillingdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDmortgagedate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDmortgagedate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDmpdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDmpdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDorderdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDorderdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDpublicationdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDpublicationdate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDsalecertificatedate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDsalecertificatedate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDsaledate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDsaledate As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTDstatement control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTDstatement As Global.TTDateWeb.TTControl.TTDateWeb

    '''<summary>
    '''TTFTXTopno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TTFTXTopno As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''TXTabjamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTabjamount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTabjno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTabjno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTamount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTamount1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTamount1 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTamount12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTamount12 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTarea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTarea As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTawardamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTawardamount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTborrowername control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTborrowername As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTboundaries control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTboundaries As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTbranch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTbranch As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTclosureofloanac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTclosureofloanac As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTd9propertydetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTd9propertydetails As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTdemandnotice11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTdemandnotice11 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTdesignation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTdesignation As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTdocument control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTdocument As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTepamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTepamount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTepno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTepno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTextent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTextent As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTforeclosure control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTforeclosure As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTforeclosure13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTforeclosure13 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXThighestbid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXThighestbid As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTimmovable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTimmovable As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTloanno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTloanno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTlsono control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTlsono As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmeasur control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmeasur As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmno1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmno1 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmno2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmno2 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmno3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmno3 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmno4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmno4 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmortgagetype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmortgagetype As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmovable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmovable As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTmpno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTmpno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTopno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTopno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTpaydrawingoffice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTpaydrawingoffice As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTproductname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTproductname As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTregisterednotice12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTregisterednotice12 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTroad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTroad As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTroi control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTroi As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTroi1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTroi1 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTroi2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTroi2 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsarfaesi control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsarfaesi As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsdwo1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsdwo1 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsdwo2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsdwo2 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsdwo3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsdwo3 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsdwo4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsdwo4 As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsnodno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsnodno As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTsro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTsro As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTstreet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTstreet As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTtaluk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTtaluk As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTwithdrawl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTwithdrawl As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTwrittenoff control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTwrittenoff As Global.TTtext.FRW.TTtext

    '''<summary>
    '''TXTwrittenoffamount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TXTwrittenoffamount As Global.TTtext.FRW.TTtext

    '''<summary>
    '''VGRDcoborrowername control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDcoborrowername As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDdisbursementdetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDdisbursementdetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDdocumentslist control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDdocumentslist As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDgurantorname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDgurantorname As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDmortgagedetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDmortgagedetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDmortgagorname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDmortgagorname As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VGRDpropertydetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VGRDpropertydetails As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDabjdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDabjdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDabjorderdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDabjorderdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDasondate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDasondate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDawarddate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDawarddate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdate_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdate_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd10notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd10notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd2notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd2notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd6notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd6notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd7notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd7notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd8notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd8notice_TEXT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''VTTDdateofd9notice_TEXT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents VTTDdateofd9notice_TEXT As Global.System.Web.UI.WebControls.Label
End Class
