Imports TTItems.TTFunctions
Imports TTItems.TTFunctions.TTException


Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page

    '****************************************************************************
    'Description    :   To Set the Entry Variable
    '****************************************************************************
    Private Sub procInitEntVar()
        ' Builds the entry-variable list as 24 small collections (ReDim gives upper bound 23,
        ' slots 0 to 23, and drops any earlier contents). Each collection holds a value under the
        ' key "INNERTEXT" and the variable's name under the key "NAME". Values come from session
        ' entries, from positions of HdnPageQryStrVal, from the session ID or from fixed strings.
        ' GetEntColFrmStorage calls this when no list is stored for the screen, and
        ' AsgnEntColintoStorage saves the array in session.
        Try
            'Entry Variables for Validation
            ReDim ColnEntVar(23)
            ' Each slot gets its own new Collection, so the two keys never clash. Add takes the
            ' item first and the key second, so an entry is read back as
            ' ColnEntVar(i)("INNERTEXT") or ColnEntVar(i)("NAME").
            ColnEntVar(0) = New Collection()
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection()
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection()
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection()
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection()
            ' The menu, screen and access-rights values are read from positions 1, 2 and 4 of
            ' HdnPageQryStrVal. This is the same four-part, pipe-separated layout that ProcBtnUp
            ' writes in the order MId, ScrId, MenuPath, AccessRights.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection()
            ' This slot gets a fixed value. Slots 7, 8, 18, 19, 21, 22 and 23 start as empty
            ' strings and are not filled anywhere in this method.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection()
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection()
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection()
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection()
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection()
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection()
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection()
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection()
            ' This slot takes the ASP.NET session ID itself rather than a session entry, so it is
            ' the same for every screen opened in one browser session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection()
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection()
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection()
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection()
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection()
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")

        Catch
            ' Throw with no argument rethrows the caught exception with its original stack trace.
            ' Every method here uses this pattern, so failures reach the caller unchanged.
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcBtnUp()
        Dim DtsUpMenu As DataSet
        Dim StrQuery As String
        Dim DrAcr As DataRow
        Dim StrRegScript, strTemp, strMenuType As String

        ' Fetches the parent menu entry for the current menu, user and job role, turns it into a
        ' link, and registers client script that calls FnLinkUp with that link. When the result
        ' has no table or no rows, no script is registered.
        Try
            DtsUpMenu = New DataSet
            ' The first argument joins position 2 of the hidden value, the user id and the current
            ' time of day, so it differs from call to call. Position 1, the user id and the job
            ' role follow as separate arguments.
            DtsUpMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            ' AndAlso short-circuits, so Rows is read only when at least one table exists. Only
            ' the first row is used, even if more rows come back.
            If DtsUpMenu.Tables.Count > 0 AndAlso DtsUpMenu.Tables(0).Rows.Count > 0 Then
                DrAcr = DtsUpMenu.Tables(0).Rows(0)

                'Submenu Link
                strTemp = HdnPageQryStrVal.Value
                ' The hidden field is overwritten with the fetched row's four parts joined by "|",
                ' so FnRetPageHdnVal can read them by position. strTemp keeps the page's own
                ' value. FnChkDBNull with "String" turns a database null into a string before Trim
                ' is applied.
                HdnPageQryStrVal.Value = FnChkDBNull(DrAcr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("AccessRights"), "String").Trim
                StrQuery = FnChkDBNull(DrAcr("link"), "String").Trim
                strMenuType = FnChkDBNull(DrAcr("MnuType"), "String").Trim

                ' Links of menu type "M" are used exactly as stored; any other type gets a query
                ' string. For example, a row with MId 10, ScrId S1, MenuPath Home, AccessRights RW
                ' and link x.aspx stores "10|S1|Home|RW". If position n returns the nth part, the
                ' link becomes x.aspx?ACR=RW&MID=10&SCR=S1&MPT=Home.
                If strMenuType = "M" Then
                    StrQuery = StrQuery
                Else
                    StrQuery = StrQuery & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & _
                                FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If


                ' The page's own value must be put back before anything else reads
                ' HdnPageQryStrVal. The session keys and hidden fields on this page come from its
                ' positions 1 and 2, and would otherwise point at the fetched screen.
                HdnPageQryStrVal.Value = strTemp
                DrAcr = Nothing

                StrRegScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrQuery & "')</SCRIPT>"
                ' RegisterStartupScript keeps only one script per key, so repeated calls in one
                ' request emit it once. ProcBtnClose uses a different key, so both scripts can be
                ' registered together.
                RegisterStartupScript("UpMenu", StrRegScript)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcBtnClose()
        Dim DtsUpMenu As DataSet
        Dim StrQuery As String
        Dim DrAcr As DataRow
        Dim StrRegScript, strTemp, strMenuType As String

        Try
            DtsUpMenu = New DataSet
            ' Follows the same steps as ProcBtnUp, but fetches the entry through FnGetTopMenuDetl.
            ' The resulting link still goes to FnLinkUp, under the key "CloseMenu".
            DtsUpMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If DtsUpMenu.Tables.Count > 0 AndAlso DtsUpMenu.Tables(0).Rows.Count > 0 Then
                DrAcr = DtsUpMenu.Tables(0).Rows(0)

                'Submenu Link
                strTemp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrAcr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrAcr("AccessRights"), "String").Trim
                StrQuery = FnChkDBNull(DrAcr("link"), "String").Trim
                strMenuType = FnChkDBNull(DrAcr("MnuType"), "String").Trim

                If strMenuType = "M" Then
                    StrQuery = StrQuery
                Else
                    StrQuery = StrQuery & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & _
                                FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                ' Restores the page's own hidden value for the same reason as in ProcBtnUp, before
                ' the link is handed to the script.
                HdnPageQryStrVal.Value = strTemp
                DrAcr = Nothing

                StrRegScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrQuery & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrRegScript)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Return Values    : NIL
    '****************************************************************************
    Private Sub AsgnEntColintoStorage()
        Dim strScrId As String

        Try
            ' The session key is position 2 of the hidden value plus "EntColl", so each screen
            ' keeps its own entry list. Both branches leave the same array under that key: Add
            ' creates a missing entry and the indexer replaces an existing one.
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub GetEntColFrmStorage()
        Dim strScrId As String

        Try
            ' Reads back the array stored by AsgnEntColintoStorage under the same per-screen key.
            ' CType throws InvalidCastException if something other than a Collection array sits
            ' under that key.
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") IsNot Nothing Then
                ColnEntVar = CType(Session(strScrId & "EntColl"), Collection())
            Else
                ' With nothing stored, the list is rebuilt from current session and hidden values.
                ' It is not saved here, so AsgnEntColintoStorage must run to keep it for later
                ' requests.
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub AsgnDsfldsintoSession()
        Dim strScrId As String

        Try
            ' Uses the same per-screen session pattern as the entry list, storing dsFlds under
            ' position 2 plus "Dsflds".
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub GetDsfldsFrmSession()
        Dim strScrId As String

        Try
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Unlike GetEntColFrmStorage, there is no fallback here. When nothing is stored,
            ' dsFlds keeps whatever it already held, possibly Nothing, and ProcPrintAction then
            ' fails when it reads the table.
            If Session(strScrId & "Dsflds") IsNot Nothing Then
                dsFlds = CType(Session(strScrId & "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language wins only when its session entry exists. An empty string still
            ' counts as present, since only Nothing is tested; otherwise the branch default
            ' language is used.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date is today at midnight. Visual Basic's conversion of a Date with a zero time
            ' part shows only the date, in the current culture's format.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' Request.QueryString returns Nothing when SCRTYP is absent, so StrScrType can be
            ' Nothing after a refresh.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcAsgnEntValues()
        Try
            ' Copies positions 1 and 2 of the hidden value into their own hidden fields. The &
            ' operator treats a missing session entry as an empty string, so a missing bank name
            ' shows as "-" followed by the branch name.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcDraftAction()
        Dim strMsg As Object
        ' FnSaveValues returns an Object, so this is a late-bound comparison with "-1". Any other
        ' result shows a message with the trimmed ToolTxt and False. On "-1" the fields reload
        ' from the dataset, both clearing flags are set, HdnErrMsgTxt becomes "-1", and the
        ' message code "F" is shown with True.
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Each successful action puts ToolTxt in front of the earlier history. For
                ' example, ToolTxt "A" with an existing value "B" gives "A#B", so the newest entry
                ' always comes first and the value grows with every successful action.
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcGetHistoryAction()
        Dim strMsg As Object
        ' Loads history values the same way, but leaves both clearing flags False so the loaded
        ' fields stay on screen. It shows non-key fields with (False, True), enables the buttons
        ' and moves focus to txtGetIt.
        Try
            strMsg = FnGetHistoryValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcGetDraftAction()
        Dim strMsg As Object
        ' Differs from ProcGetHistoryAction only in passing True as the first argument to
        ' FnShowNonKeyFlds and in not moving the focus.
        Try
            strMsg = FnGetDraftValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcGetUnauthorised()
        Dim strMsg As Object
        ' After loading, non-key fields are shown with (False, False) and the key and sub-key
        ' controls are disabled. The buttons stay enabled and focus moves to txtGetIt.
        Try
            strMsg = FnGetUnauthorised()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcApprovalAction()
        Dim strMsg As Object
        ' Approval, reject and confirm make the same FnSaveValues call as ProcDraftAction and
        ' follow the same reload and flag steps. Only the code passed to FnShowMsgPage differs:
        ' "AP" here, "R" and "CN" below.
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcRejectAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcConfirmAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcExecuteAction()
        Dim strMsg As Object
        ' Unlike the save actions, success here does not reload from the dataset, add to the
        ' toolbar history or change the clearing flags. It only sets HdnErrMsgTxt and shows code
        ' "E".
        Try
            strMsg = FnExecuteValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcPrintAction()
        Dim strMsg As Object
        Dim dr As DataRow
        ' Success requires dsFlds to be loaded with a TBLCONTROLDEF table holding at least one
        ' row. A missing table makes Tables return Nothing and an empty table makes Rows(0) throw.
        ' The URL column of the first row goes to ProcGenerateRpt, then focus moves to the first
        ' control.
        Try
            strMsg = FnPrintValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(dr("URL"))
                dr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    '****************************************************************************
    'Input Parameters : NIL
    'Return Values    : NIL
    '****************************************************************************
    Private Sub ProcDeleteAction()
        Dim strMsg As Object
        ' Success reloads fields and records the toolbar history, but leaves both clearing flags
        ' untouched. They keep whatever value an earlier postback stored in ViewState;
        ' HdnErrMsgTxt becomes "-1" and code "D" is shown.
        Try
            strMsg = FnDeleteValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
End Class
