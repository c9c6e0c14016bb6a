' Code-behind for a menu-driven data-entry screen that stores its entity collection and field
' DataSet in Session and answers toolbar commands by calling record helpers defined elsewhere in
' the class. A pipe-separated hidden value (menu id, screen id, menu path, access rights) is read
' by position throughout: it names the screen and builds the query strings for redirects. Each
' toolbar procedure calls a value helper, stops with an error message unless it returns "-1", then
' reloads controls from the DataSet. It then prepends the toolbar code to HdnDynTlBrChange and
' sets the ViewState clear flags that ProcClearAction later reads. Client behaviour such as focus,
' toolbar rebuilds and menu links is sent as keyed startup scripts.
Imports System.Xml
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Web.UI.HtmlControls

Partial Class UL_SARPERREG_View
    Inherits System.Web.UI.Page


#Region "Menu Specific Procedures"
    '*****************************************************************************************
    '                                                                                       *
    '   Procedure   :   ProcBtnClose                                                        *
    '   Description :   This Function will close the dropdown menu once the screen is loaded
    '                   after invoking a menu.                                              *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcBtnClose()
        ' Receives the first row of menu details; only the first table's first row is used.
        Dim dsFlds As DataSet
        Dim StrUrl, StrLnkUrl, StrMnuTyp, StrScript, StrTmphdnval As String
        Try
            dsFlds = New DataSet
            ' The first argument joins the screen id, the user id and the current time of day; the
            ' hidden value's menu id, session user and job role are also passed.
            dsFlds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' With no tables or no rows, nothing is registered and the menu stays as it is.
            If dsFlds.Tables.Count > 0 AndAlso dsFlds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = dsFlds.Tables(0).Rows(0)
                ' The page's hidden value is saved here because it is briefly overwritten so
                ' FnRetPageHdnVal can read the new row's fields by position.
                StrTmphdnval = HdnPageQryStrVal.Value
                ' Rebuilt in the same order the rest of the page reads: position 1 MId, 2 ScrId, 3
                ' MenuPath, 4 AccessRights.
                HdnPageQryStrVal.Value = Trim(FnChkDBNull(dr("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("AccessRights"), "String"))
                StrUrl = Trim(FnChkDBNull(dr("link"), "String")) : StrMnuTyp = Trim(FnChkDBNull(dr("MnuType"), "String"))

                ' Menu type "M" uses the stored link as it is; any other type gets ACR, MID, SCR
                ' and MPT appended from positions 4, 1, 2 and 3 of the rebuilt value.
                If (StrMnuTyp = "M") Then
                    StrLnkUrl = StrUrl
                Else
                    StrLnkUrl = StrUrl + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restored so the current screen keeps its own menu and screen ids for the rest of
                ' the request.
                HdnPageQryStrVal.Value = StrTmphdnval
                dr = Nothing
                ' The link is JavaScript-string-encoded because it is placed inside a
                ' single-quoted literal passed to FnLinkUp.
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" + System.Web.HttpUtility.JavaScriptStringEncode(StrLnkUrl) + "')</SCRIPT>"
                ' Registered under the key "CloseMenu"; the framework ignores a second
                ' registration with the same key in one request.
                RegisterStartupScript("CloseMenu", StrScript)
            End If

        Catch ex As Exception
            ' Rethrown unchanged so the caller sees the original exception and stack.
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '                                                                                       *
    '   Procedure   :   AsgnEntColintoStorage                                               *
    '   Description :   This Function will get the Entity Collection which is declared     *
    '                   in Global.asa to object and store it on session.                    *
    '                                                                                       *
    '*****************************************************************************************

    Private Sub AsgnEntColintoStorage()
        Dim StrSesScrId As String
        Try
            ' The screen id at position 2 prefixes the session key, so each screen keeps its own
            ' entity collection within one user session.
            StrSesScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Either branch leaves ColnEntVar stored under "<screenId>EntColl", replacing any
            ' earlier value.
            If Session(StrSesScrId & "EntColl") Is Nothing Then
                Session.Add(StrSesScrId & "EntColl", ColnEntVar)
            Else
                Session(StrSesScrId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*******************************************************************************************
    '*                                                                                         *
    '   Procedure   :   GetEntColFrmStorage                                                  *
    '   Description :   This Function will get the collection from ASP.NET session and       *
    '                   Assing it to Global variable                                        *
    '                                                                                       *
    '*******************************************************************************************

    Private Sub GetEntColFrmStorage()
        Dim StrSesScrId As String
        Try
            ' Must use the same screen-id prefix as AsgnEntColintoStorage, or the stored
            ' collection would not be found.
            StrSesScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(StrSesScrId & "EntColl") Is Nothing) Then
                ColnEntVar = Session(StrSesScrId & "EntColl")
            Else
                ' With no stored collection, the entity variables are rebuilt from scratch instead
                ' of staying as they were.
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*******************************************************************************************
    '*                                                                                         *
    '   Procedure   :   AsgnDsfldsintoSession                                               *
    '   Description :   This Function will get the DataSet which is declared                *
    '                   in Global.asa to object and store it on session.                    *
    '                                                                                       *
    '*******************************************************************************************

    Private Sub AsgnDsfldsintoSession()
        Dim StrSesScrId As String
        Try
            ' Same per-screen prefix scheme as the entity collection, with the suffix "Dsflds".
            StrSesScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrSesScrId & "Dsflds") Is Nothing Then
                Session.Add(StrSesScrId & "Dsflds", dsFlds)
            Else
                Session(StrSesScrId & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*******************************************************************************************
    '*                                                                                         *
    '   Procedure   :   GetDsfldsFrmSession                                                 *
    '   Description :   This Function will get the DataSet from ASP.NET session and         *
    '                   Assing it to Global variable                                        *
    '                                                                                       *
    '*******************************************************************************************

    Private Sub GetDsfldsFrmSession()
        Dim StrSesScrId As String
        Try
            StrSesScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' When no DataSet is stored for this screen, dsFlds is left untouched, unlike
            ' GetEntColFrmStorage, which reinitialises.
            If Not (Session(StrSesScrId & "Dsflds") Is Nothing) Then dsFlds = Session(StrSesScrId & "Dsflds")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Page Level Procedures"

    '*******************************************************************************************
    '*                                                                                         *
    '   Procedure   :   ProcRefreshSessions                                                 *
    '   Description :   This Function will populate Browser Language from Cookie which is   *                
    '                   stored in Browser.                                                  *
    '                                                                                       *
    '*******************************************************************************************

    Private Sub ProcRefreshSessions()
        Try
            ' A user browser language in session takes precedence; otherwise the branch default
            ' language id is used.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            ' The business date comes from session, while the status-bar date is the server's
            ' current date.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            ' Resets the record-modified state at each refresh.
            FnRecModifyStatus(False)
            ' Kept in the class field so ProcMainPgOpenAction can pass SCRTYP on to the page it
            ' opens.
            StrScrType = Request.QueryString.Item("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnEntValues()
        Try
            ' Positions 1 and 2 of the hidden value are copied into their own hidden fields;
            ' position 3 becomes the visible menu path.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")

            ' Displays the user id with the job role in brackets, e.g. "U1[TELLER]".
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Toolbar Control Procedures"

    ''' <summary>
    ''' Saves the record as a draft; on success both ViewState clear flags are set so the next clear
    ''' empties key and non-key fields, and message code "F" is shown.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim strError As Object
        Try
            ' "-1" is the only success value; anything else shows the message for the current
            ' toolbar code and leaves the form as it was.
            strError = FnSaveValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' The current toolbar code is prepended with "#" as separator, e.g. code "F" on
            ' existing "X" gives "F#X".
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True : ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("F", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Loads history values; both clear flags are turned off so the loaded record survives a clear,
    ''' and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strError As Object
        Try
            strError = FnGetHistoryValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = False
            ' Passes (False, True) to FnShowNonKeyFlds, whereas the draft retrieval below passes
            ' (True, True).
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads draft values like ProcGetHistoryAction but shows non-key fields with (True, True) and
    ''' sets no focus.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strError As Object
        Try
            strError = FnGetDraftValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads unauthorised records and locks key and sub-key controls so only the buttons stay
    ''' enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strError As Object
        Try
            strError = FnGetUnauthorised()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = False
            ' (False, False) here differs from the history and draft retrievals.
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub


    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcApprovalAction                                                  *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcApprovalAction()
        ' Same save-and-reset flow as ProcDraftAction; only the success message code differs
        ' ("AP").
        Dim strError As Object
        Try
            strError = FnSaveValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True : ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcRejectAction                                                    *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcRejectAction()
        ' Same save-and-reset flow with success message code "R".
        Dim strError As Object
        Try
            strError = FnSaveValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True : ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcConfirmAction                                                   *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcConfirmAction()
        ' Same save-and-reset flow with success message code "CN".
        Dim strError As Object
        Try
            strError = FnSaveValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True : ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcExecuteAction                                                   *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcExecuteAction()
        ' Unlike the save actions, neither the controls, the toolbar history nor the ViewState
        ' clear flags change here; only message "E" is shown on success.
        Dim strError As Object
        Try
            strError = FnExecuteValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcPrintAction                                                     *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcPrintAction()
        ' dr is read from the field DataSet, so dsFlds must already hold TBLCONTROLDEF with at
        ' least one row.
        Dim strError As Object
        Dim dr As DataRow
        Try
            strError = FnPrintValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            ' A missing table or empty table raises an exception here, which is rethrown to the
            ' caller.
            dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' The report location is taken from the URL column of the control definition row.
            ProcGenerateRpt(dr("URL"))
            dr = Nothing
            FnFocusToFirstCtl()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcDeleteAction                                                    *
    '                                                                                       *
    '*****************************************************************************************

    Private Sub ProcDeleteAction()
        ' Leaves the ViewState clear flags as the previous action set them; shows message "D" on
        ' success.
        Dim strError As Object
        Try
            strError = FnDeleteValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcCancelAction                                                     *
    '                                                                                        *
    '*****************************************************************************************
    Private Sub ProcCancelAction()
        ' Resets the screen to its empty state without consulting the ViewState flags, unlike
        ' ProcClearAction.
        Try
            ' Parent-frame controls are cleared only when this page is not opened as a child.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            ' The status-bar texts and their matching column values are blanked together so
            ' display and stored values stay in step.
            sbRecStatus.InnerText = "" : sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = "" : sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False) : FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False) : FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ' Both flags are set so any later clear also empties everything.
            ViewState("ClrKeyFlds") = True : ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing

            ' Removes this screen's stored toolbar action, keyed by the screen id at position 2.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing

            'Below code added for STP Task group update:
            ViewState("OMTaskGroup") = Nothing
            ' Cleared alongside the OMTaskGroup ViewState entry above.
            FnChangeColValues("evTaskName", "", False)

            FnClearCtls()
            ' The dataset is cleared before the key controls, after the non-key controls.
            FnClearDataset() : FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcClearAction                                                     *
    '                                                                                        *
    '*****************************************************************************************
    Private Sub ProcClearAction()
        ' Clears only what the last action allowed: key fields when ClrKeyFlds is True, non-key
        ' fields when ClrNonKeyFlds is True.
        Try
            ' A missing flag compares as False, so nothing is cleared before any action has set
            ' it.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then FnClearParentFrmKeyCtls()
                ' Focus is moved only when no script is already registered under "focus", so an
                ' earlier SetFocus in this request is kept.
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then FnClearParentFrmCtls()
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstCtl()
            End If
            ' The dataset is cleared regardless of the two flags.
            FnClearDataset()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcEditAction                                                      *
    '                                                                                        *
    '*****************************************************************************************
    Private Sub ProcEditAction()
        ' Loads the record for editing and opens key and non-key fields unless the screen is
        ' marked to disable everything.
        Dim strError As Object
        Try
            strError = FnRetValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            ' When the record is marked modified, "D|Y:" is inserted after the separator, e.g.
            ' code "M" on "X" gives "M#D|Y:X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y", the colon runs both disabling calls only under this
            ' condition.
            If HDNDisableAll.Value = "Y" Then FnEnableCtls(False) : FnEnableSubCtls(False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcAddAction                                                       *
    '                                                                                        *
    '*****************************************************************************************

    Private Sub ProcAddAction()
        ' Prepares a new record: key fields stay and non-key controls are emptied before the
        ' dataset values are loaded into them.
        Dim strError As Object
        Try
            strError = FnRetValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If IsChildPage = False Then FnClearParentFrmCtls()
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ' ClrKeyFlds False and ClrNonKeyFlds True, so a later clear keeps the entered key but
            ' empties the rest.
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcMainPgOpenAction                                                *
    '                                                                                       * 
    '*****************************************************************************************
    Private Sub ProcMainPgOpenAction()
        ' Opens the screen named by StrOpenPageName with the same menu, screen, path and rights as
        ' this one.
        Dim StrMenuId As String, StrScrId As String, StrMenuPath As String, StrAcr As String
        Dim strError As Object
        Try
            ' Positions 1 to 4 of the hidden value become MID, SCR, MPT and ACR in the redirect
            ' URL.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            strError = FnRetValues()
            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' "N" records that the open failed; "Y" is set only after a successful retrieval.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Both objects are stored under this screen's id before redirecting, so the opened
            ' page can read them back with the same screen id.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage = True Then
                ' A child page adds CHILD=YES so the opened page also runs as a child.
                Response.Redirect(StrOpenPageName + "?ACR=" + StrAcr + "&MID=" + StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                ' Passing False to Redirect does not end the response at this point, so the rest
                ' of the request still runs.
                Response.Redirect(StrOpenPageName + "?ACR=" + StrAcr + "&MID=" + StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcViewPgOpenAction                                                *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcViewPgOpenAction()
        ' Puts the screen in view mode: the toolbar code becomes "V" before the toolbar is
        ' rebuilt, so HdnDynTlBrChange gets a "V#" prefix.
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False : ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            ' Main and sub controls are disabled, leaving only the buttons enabled.
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   FnChangeToPreTBAction                                               *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub FnChangeToPreTBAction()
        ' This local StrScrType hides the class field of the same name, so the value read from the
        ' query string is not changed here.
        Dim StrScript, StrScrType As String
        Try
            ' Order of choice: a screen type in ViewState, else "Y" when the page has a child
            ' page, else "N".
            If ViewState("ScrType") <> Nothing Then
                StrScrType = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                StrScrType = "Y"
            Else
                StrScrType = "N"

            End If
            HdnScrType.Value = Trim(StrScrType)
            ' The same trimmed type is passed to both toolbar calls in one script.
            StrScript = "<SCRIPT language='javascript'>objTB.Build('" + Trim(StrScrType) + "');objTB.fnChangeTBBtn('" + Trim(StrScrType) + "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub SetFocus(ByVal ctrl As String)
        Dim StrScript As String
        Try
            ' The script focuses the element only when it is not disabled.
            StrScript = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            ' Uses the shared key "focus", which ProcClearAction checks so it does not override
            ' this request's focus.
            RegisterStartupScript("focus", StrScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    '*****************************************************************************************
    '*                                                                                        *
    '   Procedure   :   ProcRegStartOMTask                                                  *
    '                                                                                       *
    '*****************************************************************************************
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim StrScript As String
        Try
            ' The task-group text is placed between script tags as it is, so it must already be
            ' valid JavaScript.
            StrScript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            ' Separate keys "OMTask" and "DefaultOMTask" let one script of each kind be registered
            ' in the same request.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrScript)
            Else
                RegisterStartupScript("DefaultOMTask", StrScript)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the class field dsFlds, so only the DataSet passed in is changed.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim i As Integer
        Try
            ' Every TBLOMTASK row keeps its place but has its seven control settings blanked; a
            ' missing table raises an exception.
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dr As DataRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                dr("CTLID") = ""
                dr("ENABLE") = ""
                dr("VISIBLE") = ""
                dr("READONLY") = ""
                dr("ROWHIDE") = ""
                dr("CLEARCTL") = ""
                dr("FOCUSTOCTRL") = ""
                dr = Nothing
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        ' The menu id at position 1 is the prefix stripped from each control name below.
        Dim strctlname As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            For i As Integer = 0 To DView.Count - 1

                ' Mid is 1-based and starts after the prefix plus one separator: with menu id
                ' "M01" and Name "M01_txtAmt", Mid starts at 5 and yields "txtAmt".
                Dim StrXmlPath As String = "DETAIL/Table[PageCtlName='" + Mid(CStr(DView(i).Item("Name")), strctlname.Length + 2) + "']/PageCtlName"
                Dim xmlnoderef As XmlNode = xmlDoc.SelectSingleNode(StrXmlPath)
                ' Control names with no matching Table entry in the XML are skipped.
                If Not IsNothing(xmlnoderef) Then
                    ' Goes from the matched PageCtlName up to its Table element, then looks for
                    ' its caption node.
                    Dim xmlnode As XmlNodeList = xmlnoderef.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlnode.Count > 0 Then
                        ' Only the first PageCtlCaption is overwritten with the view row's Value;
                        ' the document is changed in place.
                        xmlnode.Item(0).InnerText = CStr(DView(i).Item("Value"))
                    End If
                End If


            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region

End Class
