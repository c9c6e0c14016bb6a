' Handles the toolbar actions of the arbitration page (cancel, clear, edit, add, and opening the
' main or view page) and the client scripts they need. The ClrKeyFlds and ClrNonKeyFlds ViewState
' flags are set by the cancel, edit and add actions and then read by ProcClearAction to decide
' what to wipe. Edit, add and main-page open first call FnRetValues and stop with a message unless
' it returns "-1". The other helpers emit startup scripts under fixed keys, blank the OM task
' table, copy captions into an XML detail document, and build a nested menu document for Xml2.
Imports System.Data

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

#Region "Procedures"
    ''' <summary>
    ''' Resets the page to its empty state. Both clear flags are set to True so that a later
    ''' ProcClearAction wipes key and non-key fields alike.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent-frame controls are touched only when this page is not a child page, and the
            ' same rule applies in the clear and add actions.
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
            ' The session key is the screen id (second segment of HdnPageQryStrVal) followed by
            ' "PrntTlBarAXN", so each screen keeps its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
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
    ''' Clears each field group only when its flag is True. With late binding, an unset flag
    ''' compares as not True, so that group is left alone. Focus moves only if no script is already
    ''' registered under "focus", so an earlier SetFocus call wins. The dataset is cleared in every
    ''' case.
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

            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record for editing. Tool text is prefixed to HdnDynTlBrChange, and a "D|Y:" marker
    ''' is added when the record is flagged as modified: ToolTxt "E" with hidden value "X" gives
    ''' "E#D|Y:X" rather than "E#X". Both clear flags become False so that a following clear keeps
    ''' the loaded data.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim errChk
            errChk = FnRetValues()
            If Not errChk = "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

            ' The disable-all flag overrides edit mode: inputs are disabled after the buttons have
            ' already been enabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike edit, non-key controls are cleared before the dataset is read. ClrNonKeyFlds is then
    ''' set to True and ClrKeyFlds to False, so a later clear keeps the keys and wipes only the
    ''' entered fields.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim errChk
            errChk = FnRetValues()
            If Not errChk = "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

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
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Splits HdnPageQryStrVal into page id, screen id, MPT and AC, which are segments 1 to 4. On a
    ''' failed check it sets DoLdCMenu to "N". Otherwise it stores the entity columns and dataset
    ''' fields, then redirects with those values in the query string.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strPgId As String
            Dim strScrId As String
            Dim strMPT As String
            Dim strAC As String
            Dim ErrChk

            strPgId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAC = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ErrChk = FnRetValues()
            If Not ErrChk = "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Passing False to Redirect lets the current request finish instead of ending the
                ' response at once. CHILD=YES is added only for child pages.
                Response.Redirect(StrOpenPageName & "?ACR=" & strAC & "&MID=" & strPgId & "&SCR=" & strScrId & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strAC & "&MID=" & strPgId & "&SCR=" & strScrId & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces ToolTxt to "V" before the toolbar script and the hidden-value prefix are built, so
    ''' the page always opens read-only. Controls are disabled, but the buttons stay enabled.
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
            ' Registers under the "focus" key, which makes ProcClearAction skip its own focus
            ' calls for this request.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Picks the toolbar mode: ViewState ScrType if it is set, otherwise "Y" when the page has a
    ''' child page, otherwise "N". For example, with no ScrType and a child page, the emitted script
    ''' calls objTB.Build('Y') and fnChangeTBBtn('Y').
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrBarLoad As String
            Dim StrBarLoadRight As String
            ' This late-bound comparison treats an empty string like Nothing, so an empty ScrType
            ' also falls through to the child-page test.
            If ViewState("ScrType") <> Nothing Then
                StrBarLoadRight = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                StrBarLoadRight = "Y"
            Else
                StrBarLoadRight = "N"
            End If
            HdnScrType.Value = Trim(StrBarLoadRight)
            StrBarLoad = "<SCRIPT language='javascript'>" & "objTB.Build('" & Trim(StrBarLoadRight) & "');" & "objTB.fnChangeTBBtn('" & Trim(StrBarLoadRight) & "');" & "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrBarLoad)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The script focuses the element only if it is not disabled. RegisterStartupScript ignores a
    ''' second script with the same key, so the first SetFocus in a request wins.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            'set focus for control if its enabled
            Dim popupScript As String
            popupScript = "<SCRIPT language='javascript'>" & "if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};" & "</SCRIPT>"
            RegisterStartupScript("focus", popupScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the given script text in a script tag. The two keys let a PB-sourced task script and a
    ''' normal one both be emitted in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim popupScript As String
            popupScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", popupScript)
            Else
                RegisterStartupScript("DefaultOMTask", popupScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-state columns in every row of TBLOMTASK but keeps the rows
    ''' themselves. The table must exist in the dataset.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intCtr As Integer
            Dim drOMTask As DataRow
            For intCtr = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drOMTask = dsFlds.Tables("TBLOMTASK").Rows(intCtr)
                With drOMTask
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next intCtr
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each view row, Mid drops the page-id prefix plus one separator character (start = length
    ''' + 2). With prefix "P1" and Name "P1_txtA", the result is "txtA". The matching DETAIL/Table
    ''' node gets the row's Value as its first PageCtlCaption. Names with no matching node are
    ''' skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim int As Integer
            Dim strpath As String
            Dim n As XmlNode
            Dim nl As XmlNodeList
            For int = 0 To DView.Count - 1
                strpath = "DETAIL/Table[PageCtlName='" & Mid(DView(int).Item("Name"), strPrefix.Length + 2) & "']/PageCtlName"
                n = xmlDoc.SelectSingleNode(strpath)
                If Not IsNothing(n) Then
                    nl = n.ParentNode.SelectNodes("PageCtlCaption")
                    If nl.Count > 0 Then
                        nl.Item(0).InnerText = DView(int).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Menu id comes from the MID query parameter, falling back to the first hidden segment. The
    ''' lookup key joins user id, screen id, today's date and the time of day.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim ds As New DataSet
            Dim relation As DataRelation
            Dim i As Integer
            Dim strXml As String
            Dim xmlDoc As XmlDocument
            Dim strMenuId As String
            xmlDoc = New XmlDocument
            If Not Request.QueryString("MID") = "" Then
                strMenuId = Request.QueryString("MID")
            Else
                strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strMenuId, Session("evJobRole"))
            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"

                ' A first column named "Exit" means there is no menu, so Xml2 is hidden.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            ' An empty second table also hides the menu. Otherwise it is linked under "menus" by
            ' first column as a nested relation. The loop below renames it to "items1".
            If ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    relation = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(relation)
                    relation.Nested = True
                End If
            End If

            ' Chains each later table under the one before it, matching column 1 of the parent to
            ' column 0 of the child. Nested relations make the XML reflect that hierarchy.
            For i = 1 To ds.Tables.Count - 1
                ds.Tables(i).TableName = "items" & i
                If i + 1 <= ds.Tables.Count - 1 Then
                    relation = New DataRelation("items" & i, ds.Tables(i).Columns(1), ds.Tables(i + 1).Columns(0), True)
                    ds.Relations.Add(relation)
                    relation.Nested = True
                End If
            Next
            strXml = ds.GetXml
            If ds.Tables.Count > 1 Then
                ' Unique table names are required by the DataSet, so they are collapsed here into
                ' a single "items" tag for every nesting level.
                For i = 1 To ds.Tables.Count - 1
                    strXml = Replace(strXml, "<items" & i & ">", "<items>")
                    strXml = Replace(strXml, "</items" & i & ">", "</items>")
                Next
            End If

            ' The XML is loaded and shown only when at least one table came back.
            If ds.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Doubling backslashes keeps them intact inside the single-quoted JavaScript string: "a\b"
    ''' becomes "a\\b". The report opens in a window named OpenReport.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim ReportScript As String
            ReportScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", ReportScript)
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
