' Handles the toolbar actions of a loan file review entry page (cancel, clear, edit, add, open
' another screen, view) and the helpers they use to emit client startup scripts, build the child
' menu XML and fill label captions. The action procedures share state through the ViewState flags
' ClrKeyFlds and ClrNonKeyFlds, which Cancel, Edit, Add and View set and ProcClearAction later
' reads to decide what to wipe. Edit, Add and screen-open first call FnRetValues and stop with a
' message unless it returns "-1". Toolbar state goes to the client by prefixing ToolTxt plus "#"
' onto HdnDynTlBrChange.
#Region "Import namespace"
Imports System.Xml
Imports System.Data
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
#End Region

Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

#Region "Controls"
#End Region

#Region "Variable Declaration"

#End Region

#Region "General Subs"
#Region "Action Procs"
    ''' <summary>
    ''' Resets the page to its starting state: parent-frame controls are cleared only when this is
    ''' not a child page, the status spans and their column values are blanked, the child menu is
    ''' hidden, and non-key fields are hidden again.
    ''' </summary>
    Private Sub ProcCancelAction() '---- Cancel Scenario
        Try
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = "" : sbRecModifiedStatus.InnerText = "" : sbModifiedBy.InnerText = "" : sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False) : FnChangeColValues("evRecModifiedStatus", "", False) : FnChangeColValues("evModifiedBy", "", False) : FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ' Both flags True means the next ProcClearAction wipes key and non-key fields alike.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = vbNullString
            ' The session key is the screen id (second segment of HdnPageQryStrVal) plus
            ' "PrntTlBarAXN", so each screen keeps its own parent toolbar action.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = vbNullString
            ViewState("OMTaskGroup") = vbNullString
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
    ''' Clears only the field groups whose ViewState flag is True; an unset flag compares as False,
    ''' so that group is left alone. The dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction() '---- Clear Scenario
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first key field only if no "focus" script is registered yet,
                ' so a focus target chosen earlier in the request is kept.
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the stored record for editing. Any result from FnRetValues other than "-1" shows the
    ''' message for the current toolbar action and leaves the page unchanged.
    ''' </summary>
    Private Sub ProcEditAction() ''---- Edit Scenario
        Try
            Dim ObjValue As Object
            ObjValue = FnRetValues()
            If ObjValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' A modified record gets an extra "D|Y:" marker. With ToolTxt "X" and HdnDynTlBrChange
            ' "P", the result is "X#D|Y:P"; otherwise it is "X#P".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ' Both flags False, so a later clear keeps the loaded key and non-key values.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y" the inputs are disabled after the buttons were enabled,
            ' giving a read-only record with working buttons.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same validation as edit, but non-key controls are emptied before the dataset is read.
    ''' </summary>
    Private Sub ProcAddAction() ''---- Add Scenario
        Try
            Dim ObjValue As Object
            ObjValue = FnRetValues()
            If ObjValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ' Only non-key fields are flagged, so a later clear wipes entered details but keeps
            ' the key that was typed.
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens another screen. The menu id, screen id, menu path and ACR come from segments 1 to 4 of
    ''' HdnPageQryStrVal and are passed on in the query string.
    ''' </summary>
    Private Sub ProcMainPgOpenAction() '---- Other Screen Open Scenario
        Try
            Dim StrMnuId As String, StrScrId As String, StrMnuPath As String, StrACR As String
            Dim ObjValue As Object
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) : StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3) : StrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ObjValue = FnRetValues()
            If ObjValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the child menu should be loaded; it is "N" when
                ' validation fails and "Y" once the screen is about to open.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dataset fields are stored before redirecting so the target page
            ' can read them back.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ' CHILD=YES is appended only from a child page. Passing False to Redirect does not end
            ' the response, so the rest of the page lifecycle still runs.
            If IsChildPage = True Then
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Shows the record read-only: ToolTxt is forced to "V", the client toolbar is rebuilt, the
    ''' record is loaded, inputs and sub-controls are disabled while buttons stay enabled, and focus
    ''' goes to txtGetIt.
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
#End Region

#Region "Funtions"

    ''' <summary>
    ''' Picks the toolbar screen type: ViewState "ScrType" if it is non-empty, else "Y" when
    ''' blnHasChildPage is True, else "N". With ScrType unset and a child page present the type is
    ''' "Y". The value goes into HdnScrType and into the objTB.Build and fnChangeTBBtn calls.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrScript As String, StrTBScrType As String
            If ViewState("ScrType") <> vbNullString Then
                StrTBScrType = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                StrTBScrType = "Y"
            Else
                StrTBScrType = "N"
            End If
            HdnScrType.Value = Trim(StrTBScrType)
            StrScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrTBScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrTBScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Registers the script under the key "focus", the same key ProcClearAction checks, so only the
    ''' first focus request in a response takes effect. The script skips focusing a disabled
    ''' element.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Wraps raw JavaScript in a script tag. The two keys let one task from a postback and one
    ''' default task appear in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the seven control-behaviour columns in every row of TBLOMTASK but keeps the rows; the
    ''' change is made in the passed dataset. A table with no rows leaves nothing to do.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim k As Integer
            For k = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows.Item(k)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites captions in xmlDoc from name/value pairs in the view. Rows whose name has no
    ''' matching DETAIL/Table node, or whose node has no PageCtlCaption child, are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        Dim StrPrefix As String
        Try
            StrPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim nodelist As XmlNodeList, CtlNode As XmlNode, StrXPath As String
            For IntIndex As Integer = 0 To DView.Count - 1
                ' Mid is 1-based, so starting at prefix length + 2 drops the menu-id prefix and
                ' one separator character. With prefix "M1", the name "M1_BrID" gives "BrID".
                StrXPath = "DETAIL/Table[PageCtlName='" & Mid(DView(IntIndex)("Name"), StrPrefix.Length + 2) & "']/PageCtlName"
                CtlNode = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(CtlNode) Then
                    nodelist = CtlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If nodelist.Count > 0 Then
                        ' Only the first PageCtlCaption under the matched Table node is replaced.
                        nodelist.Item(0).InnerText = DView(IntIndex)("Value") : Continue For
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Builds the nested menu XML shown in Xml2 from the dataset returned for the current user,
    ''' screen, menu and job role. The menu is hidden when the first table's first column is named
    ''' "Exit" or when the second table has no rows.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim dsMenuBar As New DataSet, Objrelation As DataRelation, TblCount As Integer, i As Integer, StrMenuID As String, StrTbXml As String
            Dim Tbxml1 As New XmlDocument, Strtime As Date, strtime1 As TimeSpan, Strdate As Date, stop1, Kount As Integer
            ' A MID in the query string wins over the menu id kept in the hidden field.
            If Request.QueryString("MID") <> "" Then StrMenuID = Request.QueryString("MID") Else StrMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' The first argument joins user id, screen id, today's date in the global format and
            ' the current time of day.
            dsMenuBar = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMenuID, Session("evJobRole"))
            dsMenuBar.DataSetName = "menubars"
            If dsMenuBar.Tables.Count > 0 Then
                dsMenuBar.Tables(0).TableName = "menus"
                If dsMenuBar.Tables(0).Columns(0).ColumnName = "Exit" Then Xml2.Visible = False : Exit Sub
            End If
            If dsMenuBar.Tables.Count > 1 Then
                If dsMenuBar.Tables(1).Rows.Count = 0 Then Xml2.Visible = False : Exit Sub

                dsMenuBar.Tables(1).TableName = "items"
                ' Links the first column of the menus table to the first column of the items
                ' table, nested so GetXml puts items inside their menu.
                Objrelation = New DataRelation("items", dsMenuBar.Tables(0).Columns(0), dsMenuBar.Tables(1).Columns(0), True)
                dsMenuBar.Relations.Add(Objrelation) : Objrelation.Nested = True
            End If
            TblCount = dsMenuBar.Tables.Count - 1

            ' Renames tables 1..n to items1..itemsN and nests each under the previous one, linking
            ' its second column to the next table's first column. With three tables the XML reads
            ' menus, then items1, then items2.
            For i = 1 To TblCount
                dsMenuBar.Tables(i).TableName = "items" & i
                If i + 1 <= dsMenuBar.Tables.Count - 1 Then
                    Objrelation = New DataRelation("items" & i, dsMenuBar.Tables(i).Columns(1), dsMenuBar.Tables(i + 1).Columns(0), True)
                    dsMenuBar.Relations.Add(Objrelation) : Objrelation.Nested = True
                End If
            Next

            ' The numbered element names are then rewritten to plain "items", so every menu level
            ' uses the same tag. In the three-table case both items1 and items2 become items.
            StrTbXml = dsMenuBar.GetXml
            If dsMenuBar.Tables.Count > 1 Then
                TblCount = dsMenuBar.Tables.Count - 1
                For i = 1 To TblCount
                    StrTbXml = Replace(StrTbXml, "<items" & i & ">", "<items>")
                    StrTbXml = Replace(StrTbXml, "</items" & i & ">", "</items>")
                Next
            End If

            ' The XML is loaded and the menu shown only when the dataset has at least one table.
            If dsMenuBar.Tables.Count > 0 Then Tbxml1.LoadXml(StrTbXml) : Xml2.Document = Tbxml1 : Xml2.Visible = True

        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so the path survives being placed inside a JavaScript string
            ' literal.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrScript As String
            StrScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets each label through FnAsgnCaptn from xmlDoc, a default English caption, the control's
    ''' suffix, and the resource text for the current language. The resource key is the menu id, an
    ''' underscore and the suffix; with menu id "M1", the page caption key is "M1_PGCaption".
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try
            Dim StrMnuId As String
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "File Review Above 15 Lakhs", "PGCaption", objTdll.FNReadResource(StrMnuId & "_PGCaption", strlang, "CAPTION"))
            LTTDDateOfReivew_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Reivew", "DateOfReivew", objTdll.FNReadResource(StrMnuId & "_DateOfReivew", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "BranchID", "BrID", objTdll.FNReadResource(StrMnuId & "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "ProductID", "PrdID", objTdll.FNReadResource(StrMnuId & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(StrMnuId & "_AcctID", strlang, "CAPTION"))
            LTXTNameOfTheParty.Text = FnAsgnCaptn(xmlDoc, "Name Of The Party", "NameOfTheParty", objTdll.FNReadResource(StrMnuId & "_NameOfTheParty", strlang, "CAPTION"))
            LTXTNameOfGuarantor.Text = FnAsgnCaptn(xmlDoc, "NameOfGuarantor", "NameOfGuarantor", objTdll.FNReadResource(StrMnuId & "_NameOfGuarantor", strlang, "CAPTION"))
            LTXTPurchases.Text = FnAsgnCaptn(xmlDoc, "Purchases", "Purchases", objTdll.FNReadResource(StrMnuId & "_Purchases", strlang, "CAPTION"))
            LTXTGrossProfit.Text = FnAsgnCaptn(xmlDoc, "GrossProfit", "GrossProfit", objTdll.FNReadResource(StrMnuId & "_GrossProfit", strlang, "CAPTION"))
            LTXTNetProfit.Text = FnAsgnCaptn(xmlDoc, "NetProfit", "NetProfit", objTdll.FNReadResource(StrMnuId & "_NetProfit", strlang, "CAPTION"))
            LTXTPresentStatusTheProject.Text = FnAsgnCaptn(xmlDoc, "Present Status The Project", "PresentStatusTheProject", objTdll.FNReadResource(StrMnuId & "_PresentStatusTheProject", strlang, "CAPTION"))
            LMULGeneralRemarks.Text = FnAsgnCaptn(xmlDoc, "General Remarks", "GeneralRemarks", objTdll.FNReadResource(StrMnuId & "_GeneralRemarks", strlang, "CAPTION"))
            LTTDNewReviewDateOn_TEXT.Text = FnAsgnCaptn(xmlDoc, "New Review Date On", "NewReviewDateOn", objTdll.FNReadResource(StrMnuId & "_NewReviewDateOn", strlang, "CAPTION"))
            LTXTLoanReferenceNo.Text = FnAsgnCaptn(xmlDoc, "LoanReferenceNo", "LoanReferenceNo", objTdll.FNReadResource(StrMnuId & "_LoanReferenceNo", strlang, "CAPTION"))
            LTXTFinYear.Text = FnAsgnCaptn(xmlDoc, "FinYear", "FinYear", objTdll.FNReadResource(StrMnuId & "_FinYear", strlang, "CAPTION"))
            LTXTSalesTurnOver.Text = FnAsgnCaptn(xmlDoc, "SalesTurnOver", "SalesTurnOver", objTdll.FNReadResource(StrMnuId & "_SalesTurnOver", strlang, "CAPTION"))
            LTTDDateOfPostSanction_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Post Sanction", "DateOfPostSanction", objTdll.FNReadResource(StrMnuId & "_DateOfPostSanction", strlang, "CAPTION"))
            LTXTNameOfMortgagor.Text = FnAsgnCaptn(xmlDoc, "Name Of Mortgagor", "NameOfMortgagor", objTdll.FNReadResource(StrMnuId & "_NameOfMortgagor", strlang, "CAPTION"))
            LTXTDescriptionOfProperty.Text = FnAsgnCaptn(xmlDoc, "Description Of Property", "DescriptionOfProperty", objTdll.FNReadResource(StrMnuId & "_DescriptionOfProperty", strlang, "CAPTION"))
            LTXTValue.Text = FnAsgnCaptn(xmlDoc, "Value", "Value", objTdll.FNReadResource(StrMnuId & "_Value", strlang, "CAPTION"))
            LTXTTypeOfMortgage.Text = FnAsgnCaptn(xmlDoc, "Type Of Mortgage", "TypeOfMortgage", objTdll.FNReadResource(StrMnuId & "_TypeOfMortgage", strlang, "CAPTION"))
            LTXTCreditRating.Text = FnAsgnCaptn(xmlDoc, "Credit Rating", "CreditRating", objTdll.FNReadResource(StrMnuId & "_CreditRating", strlang, "CAPTION"))
            LTXTToTalDue.Text = FnAsgnCaptn(xmlDoc, "ToTal Due", "ToTalDue", objTdll.FNReadResource(StrMnuId & "_ToTalDue", strlang, "CAPTION"))
            LTXTGroupLiability.Text = FnAsgnCaptn(xmlDoc, "Group Liability", "GroupLiability", objTdll.FNReadResource(StrMnuId & "_GroupLiability", strlang, "CAPTION"))
            LMULRepaymentPerformance.Text = FnAsgnCaptn(xmlDoc, "Repayment Performance", "RepaymentPerformance", objTdll.FNReadResource(StrMnuId & "_RepaymentPerformance", strlang, "CAPTION"))
            LCBOSubmissonBCSEUC.Text = FnAsgnCaptn(xmlDoc, "Submisson BCSEUC", "SubmissonBCSEUC", objTdll.FNReadResource(StrMnuId & "_SubmissonBCSEUC", strlang, "CAPTION"))
            LTTDDateOfSubMission_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of SubMission", "DateOfSubMission", objTdll.FNReadResource(StrMnuId & "_DateOfSubMission", strlang, "CAPTION"))
            LTXTComplianceOfLSOCondition.Text = FnAsgnCaptn(xmlDoc, "Compliance Of LSO Condition", "ComplianceOfLSOCondition", objTdll.FNReadResource(StrMnuId & "_ComplianceOfLSOCondition", strlang, "CAPTION"))
            LTXTLineOfActivity.Text = FnAsgnCaptn(xmlDoc, "Line Of Activity", "LineOfActivity", objTdll.FNReadResource(StrMnuId & "_LineOfActivity", strlang, "CAPTION"))
            LTXTLSONo.Text = FnAsgnCaptn(xmlDoc, "LSONo", "LSONo", objTdll.FNReadResource(StrMnuId & "_LSONo", strlang, "CAPTION"))
            LTXTLoanAmount.Text = FnAsgnCaptn(xmlDoc, "Loan Amount", "LoanAmount", objTdll.FNReadResource(StrMnuId & "_LoanAmount", strlang, "CAPTION"))
            LTTDDateOfAvailment_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Availment", "DateOfAvailment", objTdll.FNReadResource(StrMnuId & "_DateOfAvailment", strlang, "CAPTION"))
            LTTDAsOnDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "AsOnDate", "AsOnDate", objTdll.FNReadResource(StrMnuId & "_AsOnDate", strlang, "CAPTION"))
            LTXTBalOs.Text = FnAsgnCaptn(xmlDoc, "Bal Os", "BalOs", objTdll.FNReadResource(StrMnuId & "_BalOs", strlang, "CAPTION"))
            LTXTSlNo.Text = FnAsgnCaptn(xmlDoc, "SlNo", "SlNo", objTdll.FNReadResource(StrMnuId & "_SlNo", strlang, "CAPTION"))
            LTXTGN_FinancialResultForLst3Yrs.Text = FnAsgnCaptn(xmlDoc, "FinancialResultForLst3Yrs", "FinancialResultForLst3Yrs", objTdll.FNReadResource(StrMnuId & "_FinancialResultForLst3Yrs", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region
#End Region

End Class
