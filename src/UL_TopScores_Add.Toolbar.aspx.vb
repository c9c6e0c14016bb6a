' Dispatches a one-letter toolbar action for a record page, writes an audit entry for it, and
' switches the page's operation tag kept in the entity column "evOprtnTag". When the page is in
' view mode (tag exactly "V"), most actions run nothing here. Instead they record the letter in
' Session under the screen ID plus "CALLED", save the entity columns and dataset fields, and
' redirect to the add page with the module, screen, map, ACR and screen-type values rebuilt into
' the query string. In any other mode the action's own Proc handler runs on this page. The
' previous tag is parked in ViewState so print and execute can restore it afterwards, and the
' columns and fields are stored once more after the action finishes.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports TTUtils
Imports TMConv
Imports TMDft
Imports FRWConv
Imports FRW
Imports TTClass

Partial Class UL_TopScores_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Declared with no return type, so it returns Object, and no result is ever assigned, so
    ''' callers always receive Nothing. Passing True for blnFrmShowMsg skips the audit insert in
    ''' every branch but changes nothing else.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' Only the last character of the tag is kept. A tag of "NV" would store "V" here, yet
            ' the checks below compare the whole tag with "V" and would fail for it.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim sModuleID, sScreenID, sMapID, sACRValue As String
            ' The hidden field is read by position: 1 gives sModuleID, 2 sScreenID, 3 sMapID, 4
            ' sACRValue. The redirects put them back as MID, SCR, MPT and ACR, so the positions
            ' must stay in step with whatever fills the hidden field.
            sModuleID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            sScreenID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            sMapID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            sACRValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' An Action letter matching no case does nothing inside the Select, but control still
            ' reaches the two storage calls after it.
            Select Case Action
                Case "F"
                    ' The audit entry carries the session's UNQID, the user ID, the module ID
                    ' (position 1 read again), today's date formatted with Global_asax.DateFormat,
                    ' and a label naming the action. Every branch repeats this pattern with its
                    ' own label.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    ' In view mode the letter is handed on through Session instead of being run.
                    ' For example, screen ID "S1" with Action "F" stores "F" under the key
                    ' "S1CALLED" before the redirect.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before the storage calls, so the saved columns
                        ' already hold the new action letter when the redirected request starts.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages append CHILD=YES; otherwise the query string is identical,
                        ' with the screen type from StrScrType last.
                        If IsChildPage = True Then
                            ' Passing False to Redirect lets the request keep running. Control
                            ' therefore continues past the Select, and the storage calls at the
                            ' end run a second time for this request.
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only branches that pass True as the third
                        ' argument to FnChangeColValues. Any edit to these two must keep that
                        ' difference.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects. It sets the tag to "V" and runs ProcMainPgOpenAction,
                ' which is what later sends the other actions down their redirect path.
                Case "V"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete, Add, Modify, Approval, Reject, History, GetDraft and GetUnauthorised
                ' follow the same shape as Draft. They differ only in their audit label, the
                ' letter stored and the handler called in non-view mode.
                Case "D"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel differs from the rest. A non-child page in view mode redirects and leaves
                ' at once. A child page, whether in view mode or not, always ends in ProcBtnUp.
                Case "Z"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' For a child page in view mode nothing redirects. The Session key and the
                        ' new tag are set and storage is saved, then control falls through to the
                        ' child branch below.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                            ' Leaving here skips the storage calls after the Select; they were
                            ' already made just above, before the redirect.
                            Exit Function
                        End If
                    End If
                    ' On the child path the tag is changed only if the view-mode block above ran.
                    ' Otherwise the tag stays as it was, and ProcBtnUp sees the old value.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        ' Session "BtnTriggered" is set only after ProcBtnUp returns, so ProcBtnUp
                        ' still sees any earlier value of that key. The exit that follows skips
                        ' the final storage calls.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Same True argument as in the Draft branch above, followed by the confirm
                        ' handler.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear in non-view mode calls its handler without setting the tag to "L", unlike
                ' every other branch that runs a handler.
                Case "L"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If
                ' Print has no view-mode redirect. The tag reads "P" only while ProcPrintAction
                ' runs.
                Case "P"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")

                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the letter saved in ViewState at the top. For example, tag "M"
                    ' becomes "P" during printing and "M" again afterwards. For a longer tag such
                    ' as "NV", only "V" comes back.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                Case "H"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                ' GetDraft and GetUnauthorised below use the same view-mode redirect as the other
                ' record actions.
                Case "G"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute restores the previous tag only on its non-view path. A view-mode Execute
                ' redirects with the tag left at "E".
                Case "E"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(sScreenID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & sACRValue & "&MID=" & sModuleID & "&SCR=" & sScreenID & "&MPT=" & sMapID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Same restore as in Print, using the single character kept in ViewState.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select

            ' Runs after every branch except the two Cancel exits. State is therefore saved
            ' whether the action was handled here or passed on by redirect.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function

End Class
