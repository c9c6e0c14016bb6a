' Runs the toolbar actions of a data-entry page whose captions read "Penalty Waiver Register":
' cancel, clear, edit, add, open a main page and open in view mode, plus helpers that emit client
' script, fill captions and build a child menu as XML. Edit, add and main-page open continue only
' when FnRetValues returns "-1"; any other value shows the message page with the trimmed ToolTxt.
' Cancel, edit and add set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, and ProcClearAction
' later reads them to decide which fields to clear. Startup scripts are registered under fixed
' keys, so a later call under the same key in one request has no effect.
Imports TTDataAccess.DataAccess
Imports TTDateWeb.DateWeb
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports OM_INTACCTS
Imports DAL_INTACCTS
Imports TTtext.Text


Partial Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

#Region "Execute Page Level Action"


    ''' <summary>
    ''' Resets the status labels and their column values to empty, then sets both clear flags True
    ''' so a later ProcClearAction clears key and non-key fields. It also drops the focus target,
    ''' the toolbar action held in session and the OM task group before clearing controls and
    ''' dataset and hiding the non-key fields. Parent-frame controls are cleared only when this is
    ''' not a child page.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is prefixed with segment 2 of HdnPageQryStrVal, the same segment
            ' sent as SCR in ProcMainPgOpenAction, so each screen code has its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing 'T77UAT00062
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Cancel sets both flags True and clears everything; edit sets both False, so only the dataset
    ''' is cleared; add sets key False and non-key True, so typed key values stay while other fields
    ''' empty. The "focus" check uses the same key SetFocus registers, so a focus already set in
    ''' this request is kept.
    ''' </summary>
    Private Sub ProcClearAction()
        Try

            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' Runs whatever the flags hold.
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' StrVar is an Object, so the comparison with "-1" is late-bound; any result other than "-1"
    ''' stops the edit and shows the message page instead of loading data.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim StrVar As Object
            StrVar = FnRetValues()
            If StrVar <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' A modified record gets a "D|Y:" tag after the "#": with ToolTxt "A" and an
                ' existing value "B" the hidden field becomes "A#D|Y:B", otherwise "A#B".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value

                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If

                ' Both flags False, so a following ProcClearAction leaves the loaded values in
                ' place and only clears the dataset.
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' When HDNDisableAll is "Y" the record is shown read-only; the buttons stay usable
                ' because FnEnableBtnCtls(True) ran first.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Controls, and parent-frame controls on a non-child page, are cleared before FnRetriveFromDs,
    ''' so any field the dataset does not fill starts empty.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim StrVar As Object
            StrVar = FnRetValues()
            If StrVar <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads four segments of HdnPageQryStrVal (1 is sent as MID, 2 as SCR, 3 as MPT, 4 as ACR) and
    ''' redirects to StrOpenPageName with them. If FnRetValues fails, DoLdCMenu is set "N" and the
    ''' method returns before entity columns and dataset fields are copied to storage and session.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim Strmid As String
            Dim strScrCd As String
            Dim strMPTInd As String
            Dim StrACLVal As String
            Dim ObjVal As Object
            Strmid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMPTInd = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrACLVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ObjVal = FnRetValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage = True Then
                ' Passing False to Redirect does not end the response, so the rest of the current
                ' request still runs; only the child variant adds CHILD=YES.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACLVal & "&MID=" & Strmid & "&SCR=" & strScrCd & "&MPT=" & strMPTInd & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACLVal & "&MID=" & Strmid & "&SCR=" & strScrCd & "&MPT=" & strMPTInd & "&SCRTYP=" & StrScrType, False)
            End If

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Forces the action to "V" before rebuilding the toolbar, loads the record, then disables
    ''' fields and sub-controls while keeping buttons enabled, and focuses txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region 'Execute Page Level Action

#Region "Supporting Procedures"

    ''' <summary>
    ''' The screen type comes from ViewState("ScrType") when set; otherwise it is "Y" when
    ''' blnHasChildPage is True and "N" if not. The same value goes to HdnScrType and to both objTB
    ''' client calls.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        'Changes the toolbar to pre Tool bar action mode depends on the screen type
        Try
            Dim StrScript As String
            Dim strScreenType As String
            If ViewState("ScrType") <> Nothing Then
                strScreenType = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                strScreenType = "Y"
            Else
                strScreenType = "N"
            End If
            HdnScrType.Value = Trim(strScreenType)
            StrScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strScreenType) & "');" & "objTB.fnChangeTBBtn('" & Trim(strScreenType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The emitted script focuses the element only when it is not disabled. It is registered under
    ''' "focus", the key ProcClearAction checks, so the first focus request in a round trip wins.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        'To set the focus to the control
        Try
            Dim StrJavaScript As String
            StrJavaScript = "<SCRIPT language='javascript'>" & _
                                  "if (document.getElementById('" & ctrl & "').disabled == false)" & _
                                  "{document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", StrJavaScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The two keys differ, so a page-back registration and a normal one can both be emitted in the
    ''' same request; strTaskGroup is inserted as script text unchanged.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        'Function to register OM Tasks in pageload.
        'For first time, the task is registered through the ProcSetOmTaskSession
        'In case page back, the tasks set and registered will come back here directly
        Try
            Dim FrStrScript As String = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", FrStrScript)
            Else
                RegisterStartupScript("DefaultOMTask", FrStrScript)
            End If

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Blanks every task column in each row of TBLOMTASK but keeps the rows, so the row count is
    ''' unchanged.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        'To clear the OMTask Dataset
        Try
            Dim CtlCounter As Integer
            For CtlCounter = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(CtlCounter)
                    .Item("CTLID") = ""          'Control ID
                    .Item("ENABLE") = ""         'Enable or Disable the Control
                    .Item("VISIBLE") = ""        'Visible Property
                    .Item("READONLY") = ""       'Readonly Property
                    .Item("ROWHIDE") = ""        'Row Hide 
                    .Item("CLEARCTL") = ""       'Clear the Control
                    .Item("FOCUSTOCTRL") = ""    'Focus to the Ctrl
                End With
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each Name in DView starts with the page id from segment 1 plus one separator character, and
    ''' Mid from length+2 strips both: with id "ABC" and Name "ABC_Branch_Id" it starts at character
    ''' 5 and yields "Branch_Id". The first PageCtlCaption beside the matching PageCtlName gets the
    ''' row's Value; names with no match are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)

        Try
            Dim intCtr As Integer
            Dim objNodeList As System.Xml.XmlNodeList
            Dim objNode As System.Xml.XmlNode
            Dim strSrchStr As String
            Dim strPGCtlName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            For intCtr = 0 To DView.Count - 1
                strSrchStr = "DETAIL/Table[PageCtlName='" & Mid(DView(intCtr).Item("Name"), strPGCtlName.Length + 2) & "']/PageCtlName"
                objNode = xmlDoc.SelectSingleNode(strSrchStr)
                If Not IsNothing(objNode) Then
                    objNodeList = objNode.ParentNode.SelectNodes("PageCtlCaption")
                    If objNodeList.Count > 0 Then objNodeList.Item(0).InnerText = DView(intCtr).Item("Value")
                End If
            Next intCtr

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The menu id comes from the MID query string, or segment 1 when that is empty. The first
    ''' argument joins user id, screen code, today's date, two spaces and the time of day.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        'To Load the Child Menu
        Try
            Dim DsChildMenuDtl As New DataSet
            Dim DtrMenu As DataRelation
            Dim tableCount As Integer
            Dim loop1 As Integer
            Dim strxml As String
            Dim strMid As String
            Dim xmlDoc As New System.Xml.XmlDocument
            If Request.QueryString("MID") <> "" Then
                strMid = Request.QueryString("MID")
            Else
                strMid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            DsChildMenuDtl = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strMid, Session("evJobRole"))
            DsChildMenuDtl.DataSetName = "menubars"
            If DsChildMenuDtl.Tables.Count > 0 Then
                DsChildMenuDtl.Tables(0).TableName = "menus"
                ' An "Exit" first column in the first table hides the menu and stops.
                If DsChildMenuDtl.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            ' An empty second table also hides the menu. Otherwise it is nested under "menus" by
            ' joining first columns; constraints are created, so duplicate parent values raise an
            ' error.
            If DsChildMenuDtl.Tables.Count > 1 Then
                If DsChildMenuDtl.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                DsChildMenuDtl.Tables(1).TableName = "items"
                DtrMenu = New DataRelation("items", DsChildMenuDtl.Tables(0).Columns(0), DsChildMenuDtl.Tables(1).Columns(0), True)
                DsChildMenuDtl.Relations.Add(DtrMenu)
                DtrMenu.Nested = True
            End If
            ' Each level n is renamed "items" & n and linked by its second column to the first
            ' column of the next table. With three tables the nesting is menus > items1 > items2,
            ' and table 1 loses the name "items" given above.
            tableCount = DsChildMenuDtl.Tables.Count - 1
            For loop1 = 1 To tableCount
                DsChildMenuDtl.Tables(loop1).TableName = "items" & loop1
                If loop1 + 1 <= DsChildMenuDtl.Tables.Count - 1 Then
                    DtrMenu = New DataRelation("items" & loop1, DsChildMenuDtl.Tables(loop1).Columns(1), DsChildMenuDtl.Tables(loop1 + 1).Columns(0), True)
                    DsChildMenuDtl.Relations.Add(DtrMenu)
                    DtrMenu.Nested = True
                End If
            Next
            ' The numbered element names are rewritten to plain "items", so every menu level uses
            ' the same tag; the closing ">" keeps "<items1>" from touching "<items10>".
            strxml = DsChildMenuDtl.GetXml
            If DsChildMenuDtl.Tables.Count > 1 Then
                tableCount = DsChildMenuDtl.Tables.Count - 1
                For loop1 = 1 To tableCount
                    strxml = Replace(strxml, "<items" & loop1 & ">", "<items>")
                    strxml = Replace(strxml, "</items" & loop1 & ">", "</items>")
                Next
            End If
            ' With no tables the XML control is left as it was.
            If DsChildMenuDtl.Tables.Count > 0 Then
                xmlDoc.LoadXml(strxml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Backslashes are doubled so the path survives inside the JavaScript string literal; the
    ''' report opens in a pop-up window named OpenReport.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        'To Set the Reporting path and To Generatethe Report
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrJScript As String
            StrJScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrJScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Asign Value to the Caption"
    ''' <summary>
    ''' Each label gets its text from FnAsgnCaptn, given the caption document, a fixed English
    ''' caption, the control key and the resource read with the key segment 1 &amp; "_" &amp;
    ''' control key in strlang.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try
            Dim Strmid As String
            Strmid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Penalty Waiver Register", "PGCaption", objTdll.FNReadResource(Strmid & "_PGCaption", strlang, "CAPTION"))
            LTXTBranch_Id.Text = FnAsgnCaptn(xmlDoc, "Branch Id", "Branch_Id", objTdll.FNReadResource(Strmid & "_Branch_Id", strlang, "CAPTION"))
            LTXTProduct_Name.Text = FnAsgnCaptn(xmlDoc, "Product Name", "Product_Name", objTdll.FNReadResource(Strmid & "_Product_Name", strlang, "CAPTION"))
            LTXTAccNo.Text = FnAsgnCaptn(xmlDoc, "AccNo", "AccNo", objTdll.FNReadResource(Strmid & "_AccNo", strlang, "CAPTION"))
            LTXTName_Of_The_Party.Text = FnAsgnCaptn(xmlDoc, "Name Of The Party", "Name_Of_The_Party", objTdll.FNReadResource(Strmid & "_Name_Of_The_Party", strlang, "CAPTION"))
            LTXTName_Of_Gurantor.Text = FnAsgnCaptn(xmlDoc, "Name Of Gurantor", "Name_Of_Gurantor", objTdll.FNReadResource(Strmid & "_Name_Of_Gurantor", strlang, "CAPTION"))
            LTTNLoan_Amount.Text = FnAsgnCaptn(xmlDoc, "Loan Amount", "Loan_Amount", objTdll.FNReadResource(Strmid & "_Loan_Amount", strlang, "CAPTION"))
            LTTNTotal_Dues.Text = FnAsgnCaptn(xmlDoc, "Total Dues", "Total_Dues", objTdll.FNReadResource(Strmid & "_Total_Dues", strlang, "CAPTION"))
            LTTNInt_Penalty_Charge.Text = FnAsgnCaptn(xmlDoc, "Interest Penalty Charge", "Int_Penalty_Charge", objTdll.FNReadResource(Strmid & "_Int_Penalty_Charge", strlang, "CAPTION"))
            LTTNTot_Amt_Collected.Text = FnAsgnCaptn(xmlDoc, "Total Amount Collected", "Tot_Amt_Collected", objTdll.FNReadResource(Strmid & "_Tot_Amt_Collected", strlang, "CAPTION"))
            LTTDDat_Of_Collection_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Collection", "Dat_Of_Collection", objTdll.FNReadResource(Strmid & "_Dat_Of_Collection", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(Strmid & "_Remarks", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(Strmid & "_SI_No", strlang, "CAPTION"))
            LTTDDate_Of_Receipt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Receipt", "Date_Of_Receipt", objTdll.FNReadResource(Strmid & "_Date_Of_Receipt", strlang, "CAPTION"))
            LTXTLANo.Text = FnAsgnCaptn(xmlDoc, "LANo", "LANo", objTdll.FNReadResource(Strmid & "_LANo", strlang, "CAPTION"))
            LTTNPenalty_Waived.Text = FnAsgnCaptn(xmlDoc, "Penalty Waived", "Penalty_Waived", objTdll.FNReadResource(Strmid & "_Penalty_Waived", strlang, "CAPTION"))
            LTTDDat_Of_Sanction_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Sanction", "Dat_Of_Sanction", objTdll.FNReadResource(Strmid & "_Dat_Of_Sanction", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
