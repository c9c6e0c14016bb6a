' Runs the toolbar actions of this page and the helpers they use. Cancel, Edit and Add set two
' ViewState flags, ClrKeyFlds and ClrNonKeyFlds, which a later Clear reads to decide which field
' groups to empty. Edit and Add also prefix the current toolbar mode to HdnDynTlBrChange. Edit,
' Add and main-page open first call FnRetValues and stop with a message page unless it returns
' "-1". The other helpers register client startup scripts, blank task rows, override captions in
' XML, build nested child-menu XML for Xml2, open a report window and fill label captions.
Imports System.Xml
Imports System.Web.Configuration
Imports System.Globalization.CultureInfo

Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the page to its empty state: blanks the status labels and their column values, hides
    ''' the child menu and clears the controls and the dataset.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent frame controls are cleared only when this page is not opened as a child page.
            If IsChildPage = False Then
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
            ' With both flags True, the next ProcClearAction clears both key and non-key controls.
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            ViewState.Item("FocusToCtrl") = Nothing
            ' The session key is segment 2 of HdnPageQryStrVal followed by "PrntTlBarAXN"; setting
            ' it to Nothing drops the stored parent toolbar action.
            Session.Item(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState.Item("OMTaskGroup") = Nothing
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
    ''' Clears only the groups whose ViewState flag is True. After Edit both flags are False, so
    ''' only the dataset is cleared. After Add, key fields are kept and non-key fields are cleared.
    ''' After Cancel, both groups are cleared.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState.Item("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first control only when no "focus" script was registered
                ' earlier in this request, so an earlier SetFocus is not replaced.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState.Item("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Loads the selected record for editing once FnRetValues returns "-1". It prefixes the toolbar
    ''' mode to HdnDynTlBrChange and inserts "D|Y:" for records whose modified status is "Y". For
    ''' example, mode "M" with previous value "abc" gives "M#D|Y:abc", or "M#abc" otherwise.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            ' The result is declared as Object, so the comparison with "-1" below is late-bound.
            Dim strIntOutMsg As Object
            strIntOutMsg = FnRetValues()
            If strIntOutMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()

            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + "D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            ' Both flags are False so that a Clear during editing keeps the loaded key and non-key
            ' values.
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y", the record is shown read-only while the button controls
            ' stay enabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Prepares a new entry: it clears non-key controls before loading from the dataset and keeps
    ''' key fields on a later Clear, while non-key fields are still cleared.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim strIntOutMsg As Object
            strIntOutMsg = FnRetValues()
            If strIntOutMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()

            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Reads segments 1 to 4 of HdnPageQryStrVal as menu id, main page, menu page and ACR. It
    ''' stores entity columns and dataset fields, then redirects to StrOpenPageName carrying them in
    ''' the query string. DoLdCMenu records whether the child menu should load ("Y") or not ("N").
    ''' </summary>
    Private Sub ProcMainPgOpenAction()

        Dim StrMenuId As String
        Dim strIntOutMsg As Object
        Dim strMnuPage As String
        Try
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrMainPg As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMnuPage = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            strIntOutMsg = FnRetValues()
            If strIntOutMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState.Item("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ViewState.Item("DoLdCMenu") = "Y"

            If IsChildPage = True Then
                ' Passing False to Redirect does not end the response, so the rest of the page
                ' lifecycle still runs. Child pages also get CHILD=YES.
                Response.Redirect(StrOpenPageName + "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrMainPg & "&MPT=" & strMnuPage & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName + "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrMainPg & "&MPT=" & strMnuPage & "&SCRTYP=" & StrScrType, False)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the record in view mode "V" with every input and sub control disabled and focus on
    ''' txtGetIt. Unlike Edit and Add, it has no FnRetValues check.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Picks the screen type: the ViewState "ScrType" value if present, otherwise "Y" when
    ''' blnHasChildPage is set and "N" if not. It stores the type in HdnScrType and passes it to the
    ''' client toolbar's Build and fnChangeTBBtn.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrJs As String
            Dim StrVal As String
            Dim StrScrTypeRes As String
            ' A stored empty string compares equal to Nothing in Visual Basic, so it also falls
            ' through to the default.
            If ViewState.Item("ScrType") <> Nothing Then
                StrScrTypeRes = ViewState.Item("ScrType")
            Else
                If blnHasChildPage = True Then
                    StrScrTypeRes = "Y"
                Else
                    StrScrTypeRes = "N"
                End If
            End If
            HdnScrType.Value = Trim(StrScrTypeRes)
            StrVal = ("<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrTypeRes) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTypeRes) & "');</SCRIPT>")
            StrJs = StrVal

            ' Page.RegisterStartupScript ignores a second registration with the same key in one
            ' request.
            RegisterStartupScript("ChangeToPreTBAction", StrJs)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Registers under the key "focus", which ProcClearAction checks so that it does not override
    ''' this focus. The client script focuses the element only if it is not disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            strFocusScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the caller's script text in a script block. IsFromPB chooses the key "DefaultOMTask"
    ''' or "OMTask", so one script of each kind can be registered per request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim strScript As String
        Dim strScriptName As String = "OMTask"

        Try
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript(strScriptName, strScript)
            Else
                RegisterStartupScript("Default" & strScriptName, strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven per-control columns in every row of TBLOMTASK. The rows themselves and
    ''' their other columns are kept.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim intCount As Integer
        Dim drFlds As DataRow

        Try
            For intCount = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drFlds = dsFlds.Tables("TBLOMTASK").Rows(intCount)
                drFlds("CTLID") = ""
                drFlds("ENABLE") = ""
                drFlds("VISIBLE") = ""
                drFlds("READONLY") = ""
                drFlds("ROWHIDE") = ""
                drFlds("CLEARCTL") = ""
                drFlds("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each DataView row, strips the page prefix from Name, finds the DETAIL/Table entry with
    ''' that PageCtlName, and writes Value into its first PageCtlCaption. Rows without a matching
    ''' node or caption are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim intDViewCnt As Integer
        Dim xmlNodLst As XmlNodeList
        Dim xmlNod As XmlNode
        Dim QryStr As String
        Dim strPgCtlName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            For intDViewCnt = 0 To DView.Count - 1
                ' Mid is 1-based; the extra 1 also skips one separator character. With segment 1
                ' "M12" and Name "M12_Amount", Mid starts at 5 and yields "Amount".
                QryStr = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intDViewCnt).Item("Name"), strPgCtlName.Length + 2) & "']/PageCtlName"
                xmlNod = xmlDoc.SelectSingleNode(QryStr)
                If IsNothing(xmlNod) = False Then
                    xmlNodLst = xmlNod.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodLst.Count > 0 Then
                        xmlNodLst.Item(0).InnerText = DView.Item(intDViewCnt).Item("Value")
                    End If
                End If
            Next intDViewCnt
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the child menu for this user, page, menu id and job role. It links the menu levels
    ''' with nested relations, converts the result to XML and loads it into Xml2. The first argument
    ''' joins user id, page name, today's date in Global_asax.DateFormat, two spaces and the time of
    ''' day.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim dsChildMnu As DataSet = New DataSet
        Dim intTblCnt As Int32
        Dim intTblCtr As Int32
        Dim StrMnuId As String
        Dim StrXmlAftLvlShft As String
        Dim xDoc As XmlDocument = New XmlDocument
        Try

            ' A MID in the query string takes priority over segment 1 of HdnPageQryStrVal.
            If Request.QueryString("MID") <> "" Then
                StrMnuId = Request.QueryString("MID")
            Else
                StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            dsChildMnu = ObjOmMgr.FnGetChildMnuDetl(Session.Item("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session.Item("evUsrId"), StrMnuId, Session("evJobRole"))
            dsChildMnu.DataSetName = "menubars"
            If dsChildMnu.Tables.Count > 0 Then
                dsChildMnu.Tables(0).TableName = "menus"
                ' A first column named "Exit" means no menu, so the menu is hidden.
                If dsChildMnu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            ' An empty second table hides the menu. Otherwise menus column 0 is linked to items
            ' column 0 as a nested relation.
            If dsChildMnu.Tables.Count > 1 Then
                If CBool(dsChildMnu.Tables(1).Rows.Count = 0) = True Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    dsChildMnu.Tables(1).TableName = "items"
                    Dim relation1 As DataRelation = New DataRelation("items", dsChildMnu.Tables(0).Columns(0), dsChildMnu.Tables(1).Columns(0), True)
                    dsChildMnu.Relations.Add(relation1)
                    relation1.Nested = True
                End If
            End If
            ' Renames tables 1 to N as items1 to itemsN, replacing the "items" name set above. It
            ' links each level's second column to the next level's first column. With three
            ' tables: menus to items1 on column 0, then items1 column 1 to items2 column 0; the
            ' last table gets no child.
            intTblCnt = dsChildMnu.Tables.Count - 1
            For intTblCtr = 1 To intTblCnt
                dsChildMnu.Tables(intTblCtr).TableName = "items" & intTblCtr
                If intTblCtr + 1 <= dsChildMnu.Tables.Count - 1 Then
                    Dim relation1 As DataRelation = New DataRelation("items" & intTblCtr, dsChildMnu.Tables(intTblCtr).Columns(1), dsChildMnu.Tables(intTblCtr + 1).Columns(0), True)
                    dsChildMnu.Relations.Add(relation1)
                    relation1.Nested = True
                End If
            Next intTblCtr
            ' The nested relations make GetXml place child rows inside their parent rows, with
            ' table names as element names.
            StrXmlAftLvlShft = dsChildMnu.GetXml
            If dsChildMnu.Tables.Count > 1 Then
                intTblCnt = dsChildMnu.Tables.Count - 1
                For intTblCtr = 1 To intTblCnt
                    ' Restores a single "items" element name at every level. The closing ">" in
                    ' the pattern keeps "<items1>" from matching "<items10>".
                    StrXmlAftLvlShft = Replace(StrXmlAftLvlShft, "<items" & intTblCtr & ">", "<items>")
                    StrXmlAftLvlShft = Replace(StrXmlAftLvlShft, "</items" & intTblCtr & ">", "</items>")
                Next
            End If
            ' With no tables, nothing is loaded and Xml2 keeps its current visibility.
            If dsChildMnu.Tables.Count > 0 Then
                xDoc.LoadXml(StrXmlAftLvlShft)
                Xml2.Document = xDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strScript As String
        Dim StrScriptName As String = "OpenReport"

        Try
            ' Backslashes are doubled so that they survive inside the JavaScript string literal;
            ' a\b becomes a\\b, which the browser reads back as a\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            ' The fixed window name "OpenReport" makes repeated reports reuse the same popup.
            strScript = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript(StrScriptName, strScript)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Sets each label from FnAsgnCaptn, passing the English default text, the control key and the
    ''' resource looked up as "&lt;menu id&gt;_&lt;control&gt;" in strlang.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim StrMenuId As String
        Try
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "BDP Sanction", "PGCaption", objTdll.FNReadResource((StrMenuId & "_PGCaption"), strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource((StrMenuId & "_SI_No"), strlang, "CAPTION"))
            LTXTBranch_Name.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "Branch_Name", objTdll.FNReadResource((StrMenuId & "_Branch_Name"), strlang, "CAPTION"))
            LTTDDate_Of_Receipt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Receipt", "Date_Of_Receipt", objTdll.FNReadResource((StrMenuId & "_Date_Of_Receipt"), strlang, "CAPTION"))
            LTTNNo_Of_Ac_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "No Of Account Sanctioned", "No_Of_Ac_Sanctioned", objTdll.FNReadResource((StrMenuId & "_No_Of_Ac_Sanctioned"), strlang, "CAPTION"))
            LTTNAmount.Text = FnAsgnCaptn(xmlDoc, "Amount", "Amount", objTdll.FNReadResource((StrMenuId & "_Amount"), strlang, "CAPTION"))
            LTTDVerified_On_TEXT.Text = FnAsgnCaptn(xmlDoc, "Verified On", "Verified_On", objTdll.FNReadResource((StrMenuId & "_Verified_On"), strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource((StrMenuId & "_Remarks"), strlang, "CAPTION"))
            LTXTMonthName.Text = FnAsgnCaptn(xmlDoc, "Month", "MonthName", objTdll.FNReadResource((StrMenuId & "_MonthName"), strlang, "CAPTION"))
            LTXTYearName.Text = FnAsgnCaptn(xmlDoc, "Year", "YearName", objTdll.FNReadResource((StrMenuId & "_YearName"), strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
End Class
