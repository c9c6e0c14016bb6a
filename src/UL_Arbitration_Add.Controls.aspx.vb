' Manages the screen state of the UL_Arbitration_Add page: clearing its many text boxes, hidden
' fields and grids, and switching between a key mode, where only TXTopno and its find button are
' editable, and a data mode, where the remaining fields are editable. FnShowNonKeyFlds is the
' single switch: it calls the key, non-key and parent-form enable methods with opposite flags,
' then moves focus. FnClearDataset applies the same reset to the dsFlds dataset, whose TBLCONTROL
' and TBLCONTROLDEF columns mostly share names with the controls. FnExecuteValues and
' FnPrintValues each make one round trip: dsFlds to XML, objOMan.FnSetToDB, the returned XML back
' into dsFlds, then FnExecuteTask(False). Every method rethrows what it catches, so failures reach
' the caller.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Math
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
#End Region

Partial Class UL_Arbitration_Add
Inherits System.Web.UI.Page
#Region "Class Wide Variable Declaration"
#Region "Page Level"

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#End Region
#End Region
#Region "Clear the Parent Form Control"
''' <summary>
''' Called by FnShowNonKeyFlds only through its siblings. This one is called by neither the clear
''' path nor the enable path shown here, so it has no effect on the flow below.
''' </summary>
Public Function FnClearParentFrmCtls()
Try

Catch ex As Exception
    ' A bare Throw rethrows the same exception with its original stack trace. The same pattern is
    ' used in every method here, so the caller always sees the real failing line.
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region "Clear the controls"
''' <summary>
''' Resets every non-key input to blank. TXTopno is left alone; FnClearKeyCtls clears it, so a full
''' reset needs both calls. Each control name after its prefix matches a TBLCONTROL column, such as
''' TXTloanno and loanno, and FnClearDataset blanks those columns.
''' </summary>
Public Function FnClearCtls()
Try
 
    ' Each CType to TextBox throws InvalidCastException if the declared control is not a TextBox,
    ' and that exception is rethrown to the caller.
    CType(TXTloanno, TextBox).Text=""
    CType(TXTborrowername, TextBox).Text=""
    CType(TXTmno1, TextBox).Text=""
    CType(TXTsdwo1, TextBox).Text=""
    ' The hidden fields paired with each address button hold address values posted back from the
    ' client. Clearing them keeps a stale address from a previous record out of the next save.
    HDNhdnbusiness1.Value=""
    HDNhdnbusineeread1.Value=""
    HDNhdnresidence1.Value=""
    HDNhdnresidenceread1.Value=""
    ' Grids are emptied through ClearGrid rather than by blanking text. Each grid's XML, deleted
    ' rows and record count live in the matching _GrdXml, _TotXml, _DelRows and _GridRecCnt
    ' columns that FnClearDataset resets.
    GRDcoborrowername.ClearGrid
    CType(TXTmno2, TextBox).Text=""
    CType(TXTsdwo2, TextBox).Text=""
    HDNhdnbusinessaddress2.Value=""
    HDNhdnbusinessaddressread2.Value=""
    HDNhdnresidenceaddress2.Value=""
    HDNhdnresidenceaddressread2.Value=""
    GRDmortgagorname.ClearGrid
    CType(TXTmno3, TextBox).Text=""
    CType(TXTsdwo3, TextBox).Text=""
    HDNhdnbusinessaddress3.Value=""
    HDNhdnbusinessaddressread3.Value=""
    HDNhdnresidenceaddress3.Value=""
    HDNhdnresidenceaddressread3.Value=""
    GRDgurantorname.ClearGrid
    CType(TXTmno4, TextBox).Text=""
    CType(TXTsdwo4, TextBox).Text=""
    HDNhdnbusinessaddress4.Value=""
    HDNhdnbusinessaddressread4.Value=""
    HDNhdnresidenceaddress4.Value=""
    HDNhdnresidenceaddressread4.Value=""
    CType(TXTpaydrawingoffice, TextBox).Text=""
    CType(TXTdesignation, TextBox).Text=""
    MULaddress.Text = objEncoder.Decode("")
    CType(TXTlsono, TextBox).Text=""
    CType(TXTbranch, TextBox).Text=""
    TTDdate.Text=""
    CType(TXTroi, TextBox).Text=""
    CType(TXTproductname, TextBox).Text=""
    CType(TXTamount, TextBox).Text=""
    GRDdisbursementdetails.ClearGrid
    TTDdateofrelease1.Text=""
    CType(TXTamount1, TextBox).Text=""
    GRDdocumentslist.ClearGrid
    CType(TXTdocument, TextBox).Text=""
    TTDdateofdoc.Text=""
    GRDmortgagedetails.ClearGrid
    CType(TXTmortgagetype, TextBox).Text=""
    TTDmortgagedate.Text=""
    GRDpropertydetails.ClearGrid
    CType(TXTimmovable, TextBox).Text=""
    CType(TXTsnodno, TextBox).Text=""
    CType(TXTstreet, TextBox).Text=""
    CType(TXTsro, TextBox).Text=""
    CType(TXTroad, TextBox).Text=""
    CType(TXTarea, TextBox).Text=""
    CType(TXTtaluk, TextBox).Text=""
    CType(TXTextent, TextBox).Text=""
    CType(TXTmeasur, TextBox).Text=""
    CType(TXTboundaries, TextBox).Text=""
    CType(TXTmovable, TextBox).Text=""
    CType(TXTdemandnotice11, TextBox).Text=""
    MULackdetails11.Text = objEncoder.Decode("")
    CType(TXTregisterednotice12, TextBox).Text=""
    MULackdetails12.Text = objEncoder.Decode("")
    CType(TXTforeclosure13, TextBox).Text=""
    MULackdetails13.Text = objEncoder.Decode("")
    CType(TXTforeclosure, TextBox).Text=""
    TTDdateofpermission.Text=""
    TTDfillingdate.Text=""
    TTDstatement.Text=""
    CType(TXTamount12, TextBox).Text=""
    MULhearingdate.Text = objEncoder.Decode("")
    MULfeedbackreport.Text = objEncoder.Decode("")
    CType(TXTabjno, TextBox).Text=""
    TTDabjdate.Text=""
    MULabjdetails.Text = objEncoder.Decode("")
    TTDabjorderdate.Text=""
    CType(TXTabjamount, TextBox).Text=""
    CType(TXTmpno, TextBox).Text=""
    TTDmpdate.Text=""
    MULmpdetails.Text = objEncoder.Decode("")
    TTDorderdate.Text=""
    TTDawarddate.Text=""
    CType(TXTawardamount, TextBox).Text=""
    CType(TXTroi1, TextBox).Text=""
    CType(TXTepno, TextBox).Text=""
    TTDepdate.Text=""
    CType(TXTepamount, TextBox).Text=""
    TTDasondate.Text=""
    CType(TXTroi2, TextBox).Text=""
    CType(TXTwrittenoff, TextBox).Text=""
    TTDdateofwrittenoff.Text=""
    CType(TXTwrittenoffamount, TextBox).Text=""
    TTDdateofd2notice.Text=""
    TTDdateofd6notice.Text=""
    TTDdateofd7notice.Text=""
    TTDdateofd8notice.Text=""
    TTDdateofd9notice.Text=""
    CType(TXTd9propertydetails, TextBox).Text=""
    TTDdateofd10notice.Text=""
    TTDpublicationdate.Text=""
    MULpublicationparticulars.Text = objEncoder.Decode("")
    TTDsaledate.Text=""
    MULsaleconfirmation.Text = objEncoder.Decode("")
    CType(TXThighestbid, TextBox).Text=""
    TTDsalecertificatedate.Text=""
    MULlegalcasespending.Text = objEncoder.Decode("")
    CType(TXTclosureofloanac, TextBox).Text=""
    CType(TXTwithdrawl, TextBox).Text=""
    CType(TXTsarfaesi, TextBox).Text=""
    MULstatus.Text = objEncoder.Decode("")
    ' These four hidden fields mirror the four TBLCONTROLDEF columns HDU_PK_ID, URL, DynTlBrChange
    ' and DisableAll, which FnClearDataset blanks in the same way.
    HDN_HDU_PK_ID.Value = ""
    HDN_URL.Value = ""
    HdnDynTlBrChange.Value=""
    HDNDisableAll.Value = ""
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region "Clear the parent form key controls"
Public Function FnClearParentFrmKeyCtls()
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Clear the key controls"
''' <summary>
''' Clears only the key field TXTopno. Pair it with FnClearCtls to reset the whole page.
''' </summary>
Public Function FnClearKeyCtls()
Try
    CType(TXTopno, TextBox).Text = ""
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Set the focus"
''' <summary>
''' Focus goes to TXTloanno, the first data field, but only when it is enabled.
''' FnShowNonKeyFlds(True) enables it just before calling this, so focus lands there in data mode.
''' </summary>
Public Function FnFocusToFirstCtl()
    Try
        If IsChildPage = True Then
             If CType(TXTloanno, WebControl).Enabled = True Then
            SetFocus("TXTloanno")
            End If
        Else
             If CType(TXTloanno, WebControl).Enabled = True Then
            SetFocus("TXTloanno")
            End If
        End If
    Catch ex As Exception
        Throw
    End Try
End Function
#End Region
#Region " Enable the Parent Form Non Key Controls  "
Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Enable the controls"
''' <summary>
''' Enables or disables every data-mode control in one pass. Server WebControls take Enabled
''' directly, while the ADD address buttons and btnAddTo grid buttons use the inverted Disabled
''' property. For example, Enabled = False sets Disabled = True.
''' </summary>
Public Function FnEnableCtls(ByVal Enabled As Boolean)
Try
    CType(TXTloanno, WebControl).Enabled = Enabled
    CType(TXTborrowername, WebControl).Enabled = Enabled
    CType(TXTmno1, WebControl).Enabled = Enabled
    CType(TXTsdwo1, WebControl).Enabled = Enabled
     ' Inverting the flag keeps both kinds of control in the same state. Without the Not, the
     ' address buttons would be clickable exactly when the text fields are locked.
     ADDbusinessaddress.Disabled = Not Enabled
     ADDresidenceaddress1.Disabled = Not Enabled
    ' Disabling a grid and its btnAddTo button together keeps rows from being added while the
    ' fields that feed them are read-only.
    GRDcoborrowername.Enabled = Enabled
     btnAddToGRDcoborrowername.Disabled = Not Enabled
    CType(TXTmno2, WebControl).Enabled = Enabled
    CType(TXTsdwo2, WebControl).Enabled = Enabled
     ADDbusinessaddress2.Disabled = Not Enabled
     ADDresidenceaddress2.Disabled = Not Enabled
    GRDmortgagorname.Enabled = Enabled
     btnAddToGRDmortgagorname.Disabled = Not Enabled
    CType(TXTmno3, WebControl).Enabled = Enabled
    CType(TXTsdwo3, WebControl).Enabled = Enabled
     ADDbusinessaddress3.Disabled = Not Enabled
     ADDresidenceaddress3.Disabled = Not Enabled
    GRDgurantorname.Enabled = Enabled
     btnAddToGRDgurantorname.Disabled = Not Enabled
    CType(TXTmno4, WebControl).Enabled = Enabled
    CType(TXTsdwo4, WebControl).Enabled = Enabled
     ADDbusinessaddress4.Disabled = Not Enabled
     ADDresidenceaddress4.Disabled = Not Enabled
    CType(TXTpaydrawingoffice, WebControl).Enabled = Enabled
    CType(TXTdesignation, WebControl).Enabled = Enabled
    MULaddress.Enabled = Enabled
    CType(TXTlsono, WebControl).Enabled = Enabled
    CType(TXTbranch, WebControl).Enabled = Enabled
    TTDdate.Enabled = Enabled
    CType(TXTroi, WebControl).Enabled = Enabled
    CType(TXTproductname, WebControl).Enabled = Enabled
    CType(TXTamount, WebControl).Enabled = Enabled
    GRDdisbursementdetails.Enabled = Enabled
     btnAddToGRDdisbursementdetails.Disabled = Not Enabled
    TTDdateofrelease1.Enabled = Enabled
    CType(TXTamount1, WebControl).Enabled = Enabled
    GRDdocumentslist.Enabled = Enabled
     btnAddToGRDdocumentslist.Disabled = Not Enabled
    CType(TXTdocument, WebControl).Enabled = Enabled
    TTDdateofdoc.Enabled = Enabled
    GRDmortgagedetails.Enabled = Enabled
     btnAddToGRDmortgagedetails.Disabled = Not Enabled
    CType(TXTmortgagetype, WebControl).Enabled = Enabled
    TTDmortgagedate.Enabled = Enabled
    GRDpropertydetails.Enabled = Enabled
     btnAddToGRDpropertydetails.Disabled = Not Enabled
    CType(TXTimmovable, WebControl).Enabled = Enabled
    CType(TXTsnodno, WebControl).Enabled = Enabled
    CType(TXTstreet, WebControl).Enabled = Enabled
    CType(TXTsro, WebControl).Enabled = Enabled
    CType(TXTroad, WebControl).Enabled = Enabled
    CType(TXTarea, WebControl).Enabled = Enabled
    CType(TXTtaluk, WebControl).Enabled = Enabled
    CType(TXTextent, WebControl).Enabled = Enabled
    CType(TXTmeasur, WebControl).Enabled = Enabled
    CType(TXTboundaries, WebControl).Enabled = Enabled
    CType(TXTmovable, WebControl).Enabled = Enabled
    CType(TXTdemandnotice11, WebControl).Enabled = Enabled
    MULackdetails11.Enabled = Enabled
    CType(TXTregisterednotice12, WebControl).Enabled = Enabled
    MULackdetails12.Enabled = Enabled
    CType(TXTforeclosure13, WebControl).Enabled = Enabled
    MULackdetails13.Enabled = Enabled
    CType(TXTforeclosure, WebControl).Enabled = Enabled
    TTDdateofpermission.Enabled = Enabled
    TTDfillingdate.Enabled = Enabled
    TTDstatement.Enabled = Enabled
    CType(TXTamount12, WebControl).Enabled = Enabled
    MULhearingdate.Enabled = Enabled
    MULfeedbackreport.Enabled = Enabled
    CType(TXTabjno, WebControl).Enabled = Enabled
    TTDabjdate.Enabled = Enabled
    MULabjdetails.Enabled = Enabled
    TTDabjorderdate.Enabled = Enabled
    CType(TXTabjamount, WebControl).Enabled = Enabled
    CType(TXTmpno, WebControl).Enabled = Enabled
    TTDmpdate.Enabled = Enabled
    MULmpdetails.Enabled = Enabled
    TTDorderdate.Enabled = Enabled
    TTDawarddate.Enabled = Enabled
    CType(TXTawardamount, WebControl).Enabled = Enabled
    CType(TXTroi1, WebControl).Enabled = Enabled
    CType(TXTepno, WebControl).Enabled = Enabled
    TTDepdate.Enabled = Enabled
    CType(TXTepamount, WebControl).Enabled = Enabled
    TTDasondate.Enabled = Enabled
    CType(TXTroi2, WebControl).Enabled = Enabled
    CType(TXTwrittenoff, WebControl).Enabled = Enabled
    TTDdateofwrittenoff.Enabled = Enabled
    CType(TXTwrittenoffamount, WebControl).Enabled = Enabled
    TTDdateofd2notice.Enabled = Enabled
    TTDdateofd6notice.Enabled = Enabled
    TTDdateofd7notice.Enabled = Enabled
    TTDdateofd8notice.Enabled = Enabled
    TTDdateofd9notice.Enabled = Enabled
    CType(TXTd9propertydetails, WebControl).Enabled = Enabled
    TTDdateofd10notice.Enabled = Enabled
    TTDpublicationdate.Enabled = Enabled
    MULpublicationparticulars.Enabled = Enabled
    TTDsaledate.Enabled = Enabled
    MULsaleconfirmation.Enabled = Enabled
    CType(TXThighestbid, WebControl).Enabled = Enabled
    TTDsalecertificatedate.Enabled = Enabled
    MULlegalcasespending.Enabled = Enabled
    CType(TXTclosureofloanac, WebControl).Enabled = Enabled
    CType(TXTwithdrawl, WebControl).Enabled = Enabled
    CType(TXTsarfaesi, WebControl).Enabled = Enabled
    MULstatus.Enabled = Enabled
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
'Enable or disable the parent child form buttons

#Region " Enable the Parent Child Form Key/Confirm and Add Button  "
Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function

#End Region
'Enable or disable the controls
#Region "Enable the  Non Key Controls "
''' <summary>
''' Toggles only the eight business and residence address buttons. FnEnableCtls also sets these, so
''' this method is for changing the buttons alone without touching the text fields.
''' </summary>
Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
Try
     ADDbusinessaddress.Disabled = Not Enabled
     ADDresidenceaddress1.Disabled = Not Enabled
     ADDbusinessaddress2.Disabled = Not Enabled
     ADDresidenceaddress2.Disabled = Not Enabled
     ADDbusinessaddress3.Disabled = Not Enabled
     ADDresidenceaddress3.Disabled = Not Enabled
     ADDbusinessaddress4.Disabled = Not Enabled
     ADDresidenceaddress4.Disabled = Not Enabled
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region " Enable the Parent Form Key Controls  "
Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Enable Key  Controls"
''' <summary>
''' Sets the key field TXTopno. FnShowNonKeyFlds always passes the opposite of the data-mode flag,
''' so TXTopno is editable only while the data fields are locked.
''' </summary>
Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
Try
     CType(TXTopno, WebControl).Enabled = Enabled
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region " Enable the Parent Form Sub Form Key Controls  "
Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region "Enable the Sub Form Key Controls "
''' <summary>
''' Sets the find button beside TXTopno. It receives the same flag as FnEnableKeyCtls, so the key
''' field and its lookup button are always enabled together.
''' </summary>
Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
Try

    ' Disabled is inverted in the same way as the address buttons: Enabled = True gives Disabled =
    ' False.
    TTFTXTopno.Disabled =  NOT Enabled
    ' The old class is removed before the new one is added, so the element ends with only the
    ' class for the current state: find when usable, finddisabled when not.
    TTFTXTopno.Attributes.Remove("Class")
    If Enabled Then
    TTFTXTopno.Attributes.Add("Class","find") 
    Else
    TTFTXTopno.Attributes.Add("Class","finddisabled") 
    End If
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region " Enable the Parent Form Sub Form Controls  "
Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region "Enable the Sub Form Controls"
Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
Try

Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
'Get or Set Additional Details Open
#Region "Get the Additional Details"
''' <summary>
''' Only the SetXml = True path does anything. It copies one cell, row 0 of the named table at
''' column CtlName, into the hidden field Hdnxml. With SetXml = False the method returns without
''' touching anything.
''' </summary>
Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
Try
If SetXml = True Then
' This needs the table to exist and have at least one row, and CtlName must be one of its columns.
' Otherwise the lookup throws and the exception is rethrown.
Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName) 
End If
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Clear the Xsd Dataset Values"
''' <summary>
''' Blanks the dataset that is serialized on save, so a cleared screen is not sent with the previous
''' record's values. Text columns get "" and the four-part grid groups get an empty XML, an empty
''' delete list and a record count of 0.
''' </summary>
Public Function FnClearDataset()
Try
' Rows(0) below throws on an empty table, so a blank row is added first. A table that already has
' rows is reused, and only its first row is reset.
If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
Dim drnewrow As DataRow
drnewrow = dsFlds.Tables("TBLCONTROL").NewRow()
dsFlds.Tables("TBLCONTROL").Rows.Add(drnewrow)
End If
With dsFlds.Tables("TBLCONTROL").Rows(0)
.Item("opno")=""
.Item("loanno")=""
.Item("borrowername")=""
.Item("mno1")=""
.Item("sdwo1")=""
.Item("businessaddress")=""
.Item("residenceaddress1")=""
.Item("OprBrID")=""
.Item("coborrowername_GrdXml")=""
.Item("coborrowername_TotXml")=""
.Item("coborrowername_DelRows")=""
' The _GridRecCnt columns are set to the number 0 rather than "". For example, coborrowername ends
' with three empty strings and a count of 0.
.Item("coborrowername_GridRecCnt")=0
.Item("mno2")=""
.Item("sdwo2")=""
.Item("businessaddress2")=""
.Item("residenceaddress2")=""
.Item("mortgagorname_GrdXml")=""
.Item("mortgagorname_TotXml")=""
.Item("mortgagorname_DelRows")=""
.Item("mortgagorname_GridRecCnt")=0
.Item("mno3")=""
.Item("sdwo3")=""
.Item("businessaddress3")=""
.Item("residenceaddress3")=""
.Item("gurantorname_GrdXml")=""
.Item("gurantorname_TotXml")=""
.Item("gurantorname_DelRows")=""
.Item("gurantorname_GridRecCnt")=0
.Item("mno4")=""
.Item("sdwo4")=""
.Item("businessaddress4")=""
.Item("residenceaddress4")=""
.Item("paydrawingoffice")=""
.Item("designation")=""
.Item("address")=""
.Item("lsono")=""
.Item("branch")=""
.Item("date")=""
.Item("roi")=""
.Item("productname")=""
.Item("amount")=""
.Item("disbursementdetails_GrdXml")=""
.Item("disbursementdetails_TotXml")=""
.Item("disbursementdetails_DelRows")=""
.Item("disbursementdetails_GridRecCnt")=0
.Item("dateofrelease1")=""
.Item("amount1")=""
.Item("documentslist_GrdXml")=""
.Item("documentslist_TotXml")=""
.Item("documentslist_DelRows")=""
.Item("documentslist_GridRecCnt")=0
.Item("document")=""
.Item("dateofdoc")=""
.Item("mortgagedetails_GrdXml")=""
.Item("mortgagedetails_TotXml")=""
.Item("mortgagedetails_DelRows")=""
.Item("mortgagedetails_GridRecCnt")=0
.Item("mortgagetype")=""
.Item("mortgagedate")=""
.Item("propertydetails_GrdXml")=""
.Item("propertydetails_TotXml")=""
.Item("propertydetails_DelRows")=""
.Item("propertydetails_GridRecCnt")=0
.Item("immovable")=""
.Item("snodno")=""
.Item("street")=""
.Item("sro")=""
.Item("road")=""
.Item("area")=""
.Item("taluk")=""
.Item("extent")=""
.Item("measur")=""
.Item("boundaries")=""
.Item("movable")=""
.Item("demandnotice11")=""
.Item("ackdetails11")=""
.Item("registerednotice12")=""
.Item("ackdetails12")=""
.Item("foreclosure13")=""
.Item("ackdetails13")=""
.Item("foreclosure")=""
.Item("dateofpermission")=""
.Item("fillingdate")=""
.Item("statement")=""
.Item("amount12")=""
.Item("hearingdate")=""
.Item("feedbackreport")=""
.Item("abjno")=""
.Item("abjdate")=""
.Item("abjdetails")=""
.Item("abjorderdate")=""
.Item("abjamount")=""
.Item("mpno")=""
.Item("mpdate")=""
.Item("mpdetails")=""
.Item("orderdate")=""
.Item("awarddate")=""
.Item("awardamount")=""
.Item("roi1")=""
.Item("epno")=""
.Item("epdate")=""
.Item("epamount")=""
.Item("asondate")=""
.Item("roi2")=""
.Item("writtenoff")=""
.Item("dateofwrittenoff")=""
.Item("writtenoffamount")=""
.Item("dateofd2notice")=""
.Item("dateofd6notice")=""
.Item("dateofd7notice")=""
.Item("dateofd8notice")=""
.Item("dateofd9notice")=""
.Item("d9propertydetails")=""
.Item("dateofd10notice")=""
.Item("publicationdate")=""
.Item("publicationparticulars")=""
.Item("saledate")=""
.Item("saleconfirmation")=""
.Item("highestbid")=""
.Item("salecertificatedate")=""
.Item("legalcasespending")=""
.Item("closureofloanac")=""
.Item("withdrawl")=""
.Item("sarfaesi")=""
.Item("status")=""
End With
' TBLCONTROLDEF gets the same guarantee of a first row, then its four hidden-field columns are
' blanked to match the hidden fields cleared in FnClearCtls.
If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then 
Dim drnewrow As DataRow
drnewrow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drnewrow)
End If
With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
.Item("HDU_PK_ID")= ""
.Item("URL")= ""
.Item("DynTlBrChange")= ""
.Item("DisableAll")= ""
End With
' Only the row is guaranteed here. ProcClearOMTaskDS receives the whole dataset after this, so any
' access it makes to TBLOMTASK row 0 will find a row.
If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
Dim drnewrow As DataRow
drnewrow = dsFlds.Tables("TBLOMTASK").NewRow()
dsFlds.Tables("TBLOMTASK").Rows.Add(drnewrow)
End If
ProcClearOMTaskDS(dsFlds)
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

#Region "Show Non key fields"
''' <summary>
''' Switches the page between key mode (ShwNonKeyflds = False) and data mode (True). The non-key
''' methods get the flag and the key methods get its inverse. For example, True enables the data
''' fields and disables TXTopno and its find button.
''' </summary>
Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus as Boolean=true)
Try
' On a child page, all four parent-frame methods get False whatever the mode, so the parent's
' controls stay locked while the child is edited.
If IsChildPage = True Then
FnEnableParentFrmCtls(False)
FnEnableParentFrmSubCtls(False)
FnEnableParentFrmKeyCtls(False)
FnEnableParentFrmSubKeyCtls(False)
Else
' On a standalone page, the parent-frame methods follow the same inverse pattern as this page's
' own controls below.
FnEnableParentFrmCtls(ShwNonKeyflds)
FnEnableParentFrmSubCtls(ShwNonKeyflds)
FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
End If
' This page's own controls are always switched, whether or not it is a child page.
FnEnableCtls(ShwNonKeyflds)
FnEnableSubCtls(ShwNonKeyflds)
FnEnableKeyCtls(Not ShwNonKeyflds)
FnEnableSubKeyCtls(Not ShwNonKeyflds)
' Callers that refresh state without moving the cursor pass IsSetFocus = False. The default, True,
' sends focus to TXTloanno in data mode or to TXTopno in key mode.
If IsSetFocus = True Then
If ShwNonKeyflds Then
FnFocusToFirstCtl()
Else
FnFocusToFirstKCtl()
End If
End If
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region
#Region "Set the focus to key field"

''' <summary>
''' Focuses TXTopno only when it is enabled. That is true after FnShowNonKeyFlds(False), which locks
''' the data fields.
''' </summary>
Public Function FnFocusToFirstKCtl()
Try
If IsChildPage = True Then
If CType(TXTopno, WebControl).Enabled = True Then
 SetFocus("TXTopno")
 End If
Else
If CType(TXTopno, WebControl).Enabled = True Then
 SetFocus("TXTopno")
 End If
End If
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function

#End Region


#Region "Execute task"
''' <summary>
''' Saves the current record and returns the first element of the server reply. The steps must run
''' in order: fill dsFlds, stamp evDateTime, serialize and send, load the reply back, and only then
''' call FnExecuteTask(False).
''' </summary>
Public Function FnExecuteValues()
Try
' Runs before the timestamp and serialization, so anything it writes into dsFlds is part of the
' XML that is sent.
FnAssignToDataset
' evDateTime holds today's date formatted with Global_asax.DateFormat, two spaces, then
' TimeSpan.ToString of the time of day. For example, the date part followed by "
' 14:05:09.1234567".
FnChangeColValues("evDateTime", Format(Now.Date,Global_asax.DateFormat)&"  "&Now.TimeOfDay.ToString,False)
Dim ExecOutput() As String
' FuncSetXMLString turns ColnEntVar and dsFlds into one XML string, and FnSetToDB returns a string
' array. blnAllowOverride is passed through unchanged.
ExecOutput = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds,StrErrMsg),blnAllowOverride)
' Element 1 of the reply is parsed back into dsFlds, so values the server sets are visible to
' later reads. A reply with fewer than two elements throws here, and the exception is rethrown.
Call objXmlMsg.FuncGetXMLString(ExecOutput(1),ColnEntVar, dsFlds ,StrRtnErrMsg,StrDetXmlSchema)
' Element 0 becomes the return value. It is assigned before FnExecuteTask(False) runs, so nothing
' that call does changes it.
FnExecuteValues = ExecOutput(0)
FnExecuteTask(False)
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region


#Region "Print task"
''' <summary>
''' Performs the same save round trip as FnExecuteValues, step for step, and differs only in
''' returning its result under this method's name.
''' </summary>
Public Function FnPrintValues()
Try
FnAssignToDataset
FnChangeColValues("evDateTime", Format(Now.Date,Global_asax.DateFormat)&"  "&Now.TimeOfDay.ToString,False)
Dim ExecOutput() As String
ExecOutput = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds,StrErrMsg),blnAllowOverride)
Call objXmlMsg.FuncGetXMLString(ExecOutput(1),ColnEntVar, dsFlds ,StrRtnErrMsg,StrDetXmlSchema)
' As in FnExecuteValues, the first element of the reply is returned. The dataset has already been
' reloaded from the second element.
FnPrintValues = ExecOutput(0)
FnExecuteTask(False)
Catch ex As Exception
    Throw
End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Function
#End Region

End Class
