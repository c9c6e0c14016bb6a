' Handles the toolbar for this page. FnToolbarActions takes a one-letter action code and writes an
' audit entry unless the caller says a message was already shown. It then does one of two things.
' When the page's "evOprtnTag" value is "V", it records the action in Session, passes the action
' to FnChangeColValues, runs the two storage routines and redirects to StrAddPageName, carrying
' the same query-string values. Otherwise it runs this page's matching Proc routine. The previous
' tag is saved in ViewState so that Print and Execute can put it back afterwards, and the storage
' routines run again at the end of every path except Cancel's early exits.
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports System.Data.SqlClient

Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

#Region " CVar Declaration :  THIS REGION MUST BE PRESENT IN EACH PAGE "
    ''' <summary>
    ''' Runs one toolbar action. Action is a single code: S, F, V, D, N, M, Z, C, A, R, L, P, H, G,
    ''' U or E. A code outside this set matches no case and only reaches the storage calls at the
    ''' end. When blnFrmShowMsg is True, every branch skips its audit insert but otherwise behaves
    ''' the same. The function sets no return value, so callers get Nothing. Any exception is
    ''' rethrown unchanged after the Catch.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim QryStrMID As String
            Dim QryStrSCR As String
            Dim QryStrMPT As String
            Dim QryStrACR As String
            Dim dtAddDateTime As DateTime

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves the last character of the current operation tag before any branch changes it.
            ' For a tag of "V", PreTBAction becomes "V". The Print branch and the non-"V" path of
            ' Execute pass this saved value back to FnChangeColValues after their work, so the tag
            ' the user had is restored.
            Me.ViewState.Add("PreTBAction", Right(FnRtnColValue("evOprtnTag"), 1))

            ' Reads four positions from the hidden field HdnPageQryStrVal: 1 is MID, 2 is SCR, 3
            ' is MPT and 4 is ACR. Every redirect below rebuilds the add-page URL from these four
            ' values plus StrScrType. SCR is also the prefix of the Session key that records which
            ' action was called.
            QryStrMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            QryStrSCR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            QryStrMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            QryStrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Each case below follows the same pattern: an optional audit row labelled with the
            ' action's name, then a split on whether the current tag is "V". Cases S, V and P are
            ' the exceptions. S does nothing of its own, and V and P never redirect.
            Select Case Action
                Case "S"
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The audit call receives the session's UNQID and evUsrId, the literal
                        ' "Screen", the MID value from position 1 of the hidden field, and today's
                        ' date (Now().Date, so the time is dropped) formatted with
                        ' Global_asax.DateFormat. The last argument labels the action, here
                        ' "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' From view mode the action is not run on this page. Instead it is handed to
                    ' the add page through Session and a redirect. For example, with SCR "ABC" the
                    ' key "ABCCALLED" holds "F". Session.Add replaces any value already under that
                    ' key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "F")
                        Call FnChangeColValues("evOprtnTag", Action)

                        ' The storage routines run after the tag change and before the redirect,
                        ' so what they save reflects the new tag.
                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            ' CHILD=YES is appended only for child pages; otherwise the URL is
                            ' identical. Redirect is called with False, so the request is not
                            ' ended here. Execution continues past End Select, and the two storage
                            ' routines run a second time.
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the draft is handled on this page. Only the F and C
                        ' branches pass True as the third argument to FnChangeColValues.
                        Call FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcDraftAction()
                    End If
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "View")
                    End If
                    ' View never redirects. It always passes "V" to FnChangeColValues and opens
                    ' the main page through ProcMainPgOpenAction, whatever the current tag is.
                    Call FnChangeColValues("evOprtnTag", Action)
                    Call ProcMainPgOpenAction()
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Same view-mode handoff as Draft, recording "D" under the SCR-prefixed
                    ' Session key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "D")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        ' Outside view mode the delete runs on this page through ProcDeleteAction.
                        Call ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Add")
                    End If
                    ' Add follows the same pattern. From view mode it redirects with "N" recorded;
                    ' otherwise ProcAddAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "N")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Modify follows the same pattern. From view mode it redirects with "M"
                    ' recorded; otherwise ProcEditAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "M")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcEditAction()
                    End If
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' Cancel differs from the other actions. From view mode only a non-child page
                    ' redirects and leaves at once, which skips the storage calls at the end. A
                    ' child page still gets the tag change and storage here, then continues to the
                    ' child check below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "Z")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' On a child page, Cancel always ends in ProcBtnUp and a "BtnUp" marker in
                    ' Session("BtnTriggered"), whatever the tag was. Exit Function skips the final
                    ' storage calls on this path.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page whose tag is not "V" reaches ProcCancelAction.
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcCancelAction()
                    End If

                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Confirm")
                    End If
                    ' Confirm follows the handoff pattern. Like Draft, it passes True as the third
                    ' argument to FnChangeColValues on the local path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "C")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Approval")
                    End If
                    ' Approval follows the handoff pattern, recording "A" from view mode and
                    ' otherwise running ProcApprovalAction here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "A")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Reject")
                    End If
                    ' Reject follows the handoff pattern, recording "R" from view mode and
                    ' otherwise running ProcRejectAction here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "R")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcRejectAction()
                    End If
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Clear")
                    End If
                    ' Clear follows the handoff pattern from view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "L")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other local paths, Clear does not pass its code to
                        ' FnChangeColValues before running, so the operation tag keeps its current
                        ' value.
                        Call ProcClearAction()
                    End If
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Print")
                    End If
                    ' Print has no view-mode handoff. It passes "P" to FnChangeColValues only
                    ' while ProcPrintAction runs, then passes back the tag saved in PreTBAction.
                    ' For example, a page in "M" stays "M" after printing.
                    Call FnChangeColValues("evOprtnTag", Action)
                    Call ProcPrintAction()
                    Call FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "History")
                    End If
                    ' History follows the handoff pattern, recording "H" from view mode and
                    ' otherwise running ProcGetHistoryAction here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "H")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetHistoryAction()
                    End If

                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' Get Draft follows the handoff pattern, recording "G" from view mode and
                    ' otherwise running ProcGetDraftAction here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "G")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetDraftAction()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' Get Unauthorised follows the handoff pattern, recording "U" under the
                        ' SCR-prefixed key before the tag change and redirect.
                        Session.Add(QryStrSCR & "CALLED", "U")

                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        ' Outside view mode the unauthorised records are fetched on this page.
                        Call ProcGetUnauthorised()
                    End If
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Execute")
                    End If
                    ' Execute follows the handoff pattern from view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(QryStrSCR & "CALLED", "E")
                        Call FnChangeColValues("evOprtnTag", Action)

                        Call AsgnEntColintoStorage()

                        Call AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & QryStrACR & "&MID=" & QryStrMID & "&SCR=" & QryStrSCR & "&MPT=" & QryStrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcExecuteAction()
                        ' On the local path, Execute passes back the tag saved in PreTBAction, as
                        ' Print does. The view-mode path does not restore it, because that path
                        ' redirects instead.
                        Call FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select

            ' Every path except Cancel's two Exit Function exits reaches these calls, including
            ' the redirect paths, because their redirects do not end the request. So the storage
            ' runs after each action's Proc routine has changed page state.
            Call AsgnEntColintoStorage()

            Call AsgnDsfldsintoSession()
        Catch

            ' Rethrows the original exception with its stack trace intact. No cleanup or restore
            ' of the tag or ViewState happens first.
            Throw

        End Try
    End Function
#End Region

End Class
