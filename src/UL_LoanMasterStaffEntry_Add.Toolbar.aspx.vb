' Toolbar dispatcher for the staff loan entry page: a one-letter action code chooses which page
' handler runs, with a screen audit entry written first unless the caller suppresses it. The
' current operation tag (column "evOprtnTag") decides the path. When the tag is "V", the action is
' stored in Session and the same add page is reloaded through a redirect. Otherwise the tag is
' switched to the new action and the matching Proc handler runs in place. Entry values and dataset
' fields are written to storage and Session at the end of every path that does not exit early.
Imports System.Web.UI

Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Dispatches one toolbar action code. Passing blnFrmShowMsg as True skips the audit call in
    ''' every branch, so a repeat call does not log the same click twice. An unrecognised code
    ''' matches no Case, writes no audit, and only runs the closing storage calls.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMID As String
            Dim strSCR As String
            Dim strMPT As String
            Dim strACR As String
            ' Saves the last character of the current operation tag before any branch changes it.
            ' For example, a tag of "V" stores "V". Print and Execute use this value to put the
            ' tag back after their handler finishes.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' Positions 1 to 4 of the hidden query-string value become the MID, SCR, MPT and ACR
            ' parts of any redirect URL. The audit call reads position 1 again, so it logs the
            ' same value as strMID.
            strMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strSCR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Most cases repeat one pattern: audit, then either redirect (tag "V") or set the tag
            ' and run the handler. Only View and Print skip the "V" check. Cancel, Clear, Print
            ' and Execute each differ in other ways, noted below.
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' Each audit call differs only in its last label. The date is today's
                        ' date, formatted with the application-wide DateFormat.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' On a tag of "V" the page does not act in place. It records the requested
                    ' action under the key strSCR & "CALLED" and reloads the add page, so the
                    ' reloaded page can tell which action was asked for.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' Entry values and dataset fields are stored before the redirect so the
                        ' reloaded page can restore them.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Example: with ACR "A1", MID "M1", SCR "S1", MPT "P1" and StrScrType
                            ' "T" on a child page, the URL is StrAddPageName &
                            ' "?ACR=A1&MID=M1&SCR=S1&MPT=P1&SCRTYP=T&CHILD=YES". Passing False to
                            ' Redirect does not end the response, so the storage calls after the
                            ' Select still run.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only the Draft and Confirm branches pass True as the third argument when
                        ' setting the tag. Every other branch passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    ' View has no "V" check. It always sets the tag to "V" and reruns the
                    ' main-page open handler, which is the state the other branches test for.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Delete follows the common pattern. The action code "D" is what the reloaded
                    ' page reads back from Session.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    ' Add follows the common pattern. In place, it switches the tag to "N" before
                    ' ProcAddAction runs.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Modify follows the common pattern with the code "M", and ProcEditAction runs
                    ' in place.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If
                ' Cancel has four outcomes, driven by the tag and by IsChildPage. Tag "V" on a
                ' top-level page redirects and exits at once, skipping the closing storage calls.
                ' On a child page, ProcBtnUp runs whatever the tag, and then the function exits.
                ' Only a top-level page with another tag sets the tag to "Z" and runs
                ' ProcCancelAction.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' On a child page with tag "V", no redirect happens here. The tag is
                        ' already "Z" and the values are already stored, and control falls through
                        ' to the child-page branch below.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    If IsChildPage Then
                        ProcBtnUp()
                        ' Records in Session that the up-button path was taken. The early exit
                        ' that follows skips the closing storage calls.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only reached on a top-level page, either from a tag other than "V" or
                        ' after the redirect above exits.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If
                ' Confirm follows the common pattern. Like Draft, it passes True as the third
                ' argument when setting the tag in place.
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the common pattern with the code "A".
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If
                ' Reject follows the common pattern with the code "R".
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                ' Clear redirects on tag "V" like the others.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other in-place branches, Clear leaves the operation tag
                        ' unchanged before running its handler.
                        ProcClearAction()
                    End If
                ' Print never redirects and ignores the "V" check. The tag is "P" only while
                ' ProcPrintAction runs.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' Restores the tag saved at the top of the function. For example, printing
                    ' from tag "M" returns the tag to "M" after the print handler.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ' History follows the common pattern with the code "H".
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If
                ' Get Draft follows the common pattern with the code "G".
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' Get Unauthorised follows the common pattern with the code "U".
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()

                    End If
                ' Execute follows the common pattern, but on the in-place path it puts the
                ' previous tag back afterwards.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' Only the in-place path restores the tag. On the redirect path the tag
                        ' stays "E" for the reloaded page.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If
            End Select
            ' These run after every branch that does not exit early, including redirect branches.
            ' They save state changed by the handlers, and on redirect branches they save it a
            ' second time.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrows the exception unchanged, so the caller sees the original error and stack.
            ' No cleanup or partial rollback is done here.
            Throw
        End Try
    End Function


End Class
