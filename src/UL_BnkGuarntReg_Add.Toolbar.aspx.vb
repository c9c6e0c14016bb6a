' Routes a toolbar action code to the page's matching handler and keeps the operation tag, audit
' trail and session state in step with it. FnToolbarActions first records the last character of
' the current "evOprtnTag" value in ViewState. It then rebuilds the navigation query from the
' hidden field HdnPageQryStrVal. Each action code follows the same pattern: write an audit row,
' and then, when the page is in view mode "V", store the action in Session and redirect to
' StrAddPageName; otherwise set the tag and call the matching Proc routine. Entity columns and
' dataset fields are persisted through AsgnEntColintoStorage and AsgnDsfldsintoSession, both
' before each redirect and once more after the Select, so every action that does not exit early
' leaves storage and session up to date.
#Region "Imports Directives"
Imports TTUtils.CultureInfo
Imports TTUtils
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports DAL_INTACCTS
Imports System.Web
#End Region
Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page


    '*************************Functions Relating to Toolbar get called over here***********Start***********************

    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        ' Any exception from the handlers is rethrown with a bare Throw, which keeps the original
        ' stack trace; when that happens, the final persist calls after the Select do not run.
        Try
            If Not (blnFrmShowMsg) And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' The tag's last character is saved before any case changes it. The Print case, and
            ' the non-view branch of Execute, put it back afterwards, so those actions do not
            ' leave the page in a new mode. For example, a tag of "N" is stored as "N", briefly
            ' becomes "P" during printing, and is then restored to "N".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim LclMnPgLnk As String
            Dim LclMnPgQry As String

            Dim LclScrAct As String
            Dim LclScrNme As String

            ' The hidden field holds the page's query context; parts 1 to 4 become the MID, SCR,
            ' MPT and ACR parameters of every redirect URL below. Part 1 is also passed to each
            ' audit call, and part 2 forms the Session key prefix.
            LclMnPgQry = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LclScrNme = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            LclMnPgLnk = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            LclScrAct = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Most cases share one shape. In view mode "V", the case records the action under
            ' Session(screen name & "CALLED"), sets the tag, persists the data and redirects to
            ' the add page. In any other mode, it sets the tag and runs its handler in place. The
            ' exceptions are V, P, Z and L, as noted on each.
            Select Case Action
                Case "F"
                    ' When blnFrmShowMsg is True, no audit row is written for the action; the rest
                    ' of the case still runs.
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The Session key joins the screen name with "CALLED", so a screen part of
                        ' "ABC" gives the key "ABCCALLED" with the value "F".
                        Session.Add(LclScrNme & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)

                        ' Data is persisted before the redirect so that the add page can pick it
                        ' up from storage and session.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' With a second argument of False, Redirect does not end the response,
                            ' so execution carries on past the Select, and the two persist calls
                            ' at the end run again. IsChildPage adds "&CHILD=YES" to keep the
                            ' child context on the target page.
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        ' Only Draft and Confirm pass True as the third argument of
                        ' FnChangeColValues; the other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcDraftAction()
                    End If
                ' View never redirects: it always sets the tag to "V" and reopens the main page
                ' content through ProcMainPgOpenAction.
                Case "V"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                Case "D"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Delete follows the shared pattern. From view mode it moves to the add page
                    ' with the "D" marker; otherwise ProcDeleteAction runs on the current page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                Case "N"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    ' New from view mode stores "N" in Session before redirecting, replacing
                    ' whatever value that key held before.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'To change session value at the time forcefully cancelled is occurring while click on New button .
                        Session.Add(LclScrNme & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If


                Case "M"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Modify from view mode hands over to the add page with "M"; in any other
                    ' mode, ProcEditAction runs here with the tag set to "M".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel differs from the shared pattern, and the order of its checks matters for
                ' child pages.
                Case "Z"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Only a non-child page redirects from view mode. Exit Function then skips
                        ' the final persist calls, which already ran just above.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If

                    End If
                    ' A child page never reaches ProcCancelAction. Whether or not it was in view
                    ' mode, it calls ProcBtnUp, sets Session "BtnTriggered" to "BtnUp" and exits,
                    ' again skipping the final persist. When a child page started in view mode,
                    ' the tag has already been changed to "Z" and the data persisted.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session.Item("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If

                    ' This point is reached only by a non-child page that is not in view mode; it
                    ' sets the tag to "Z" and runs the cancel handler.
                    FnChangeColValues("evOprtnTag", Action)

                    ProcCancelAction()
                Case "C"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm, like Draft, passes True when it sets the tag, and then runs
                        ' ProcConfirmAction.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    ' Approval and Reject below both follow the shared pattern, with "A" and "R"
                    ' as their Session markers and tags.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                Case "R"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If


                ' Clear from view mode redirects like the other actions.
                Case "L"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Clear leaves the tag unchanged and only calls
                        ' ProcClearAction, so the page stays in its current mode.
                        ProcClearAction()
                    End If


                ' Print ignores view mode and never redirects.
                Case "P"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is "P" only while ProcPrintAction runs. The next line restores the
                    ' value saved in PreTBAction, so a page in "M" returns to "M" after printing.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))


                Case "H"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    ' History, GetDraft and GetUnauthorised below share the same view-mode
                    ' redirect. Outside view mode, each sets its own tag ("H", "G" or "U") and
                    ' calls its loader.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                Case "E"
                    If Not (blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    ' Execute from view mode redirects with "E" and keeps the new tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(LclScrNme & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & LclScrAct & "&MID=" & LclMnPgQry & "&SCR=" & LclScrNme & "&MPT=" & LclMnPgLnk & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' Outside view mode, the tag is set to "E" only for the duration of
                        ' ProcExecuteAction and then restored from PreTBAction, the same way as
                        ' Print.
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

                ' An unrecognised action code writes no audit row and changes nothing, but the
                ' persist calls below still run.
                Case Else
            End Select

            ' This final persist runs after every case that does not exit early, including the
            ' redirecting branches, because their redirects do not end the response.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception

            ' The exception is rethrown unchanged, so the caller handles it; this method adds no
            ' cleanup or message of its own.
            Throw
        End Try

    End Function
    '*************************Functions Relating to Toolbar get called over here***********End***************************


End Class
