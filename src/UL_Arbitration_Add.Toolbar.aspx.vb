' Runs the arbitration add page's toolbar, where a one-letter action code picks the operation and
' the page's current mode lives in the evOprtnTag column, read through FnRtnColValue and written
' through FnChangeColValues. Each action writes an audit row unless the caller passes
' blnFrmShowMsg as True. Most actions then branch on whether the page is in view mode ("V"). From
' view mode, the letter is recorded in session, the columns and dataset fields are saved, and the
' browser is redirected to StrAddPageName; otherwise the matching Proc handler runs on this
' request. The redirect query string is rebuilt from four values carried in the hidden field
' HdnPageQryStrVal.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports THEMEPROCBSFRW.FRW

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Action is expected to be one of F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E; any other
    ''' letter matches no case, so only the two save calls after the Select run. blnFrmShowMsg set
    ''' to True only suppresses the audit insert in each case and leaves branching and handlers
    ''' unchanged. The bare Throw rethrows the original exception with its stack trace intact.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Right after this Try, the last character of the current mode tag is saved in ViewState
        ' under PreTBAction, before any case changes the tag, so Print and Execute can put the
        ' earlier mode back once their handler finishes.
        Try

            '//Temporaray Code
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            Else

            End If
            '//Temporaray Code

            'Storing the PreviousAction in ViewState
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Parts 1 to 4 of the hidden field become MID, SCR, MPT and ACR in every redirect URL.
            ' Part 1 is read again for each audit insert, and SCR prefixes the session key that
            ' records which action caused a redirect.
            Dim lclMId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim lclScr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim lclMPt As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim EvAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Cases share one shape: an optional audit row, then either save-and-redirect from
            ' view mode or the local handler. Redirect is called with endResponse False, so
            ' execution continues past it to the save calls after the Select.
            Select Case Action
                Case "F" 'Action For Frwrd
                    If Not blnFrmShowMsg Then
                        ' Audit arguments are the session UNQID, the fixed kind "Screen", the
                        ' session user id evUsrId, MID, today's date formatted with
                        ' Global_asax.DateFormat, and a label; Forward is logged under the label
                        ' "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")

                        'Audit trial (Draft)
                    End If
                    ' From view mode, Forward does not draft in place: it records "F" under SCR &
                    ' "CALLED", switches the tag, saves columns and fields to storage and session,
                    ' and requests the add page again.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "F")

                        ' The tag is switched before the two save calls, so whatever they persist
                        ' is taken after the change to the new action.
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' The two URLs differ only in CHILD=YES, which is appended when the page
                        ' is a child page.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Forward and Confirm are the only cases that pass True
                        ' as a third argument to FnChangeColValues; the draft handler then runs on
                        ' this request.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View has no view-mode branch: it always sets the tag to V and reopens the main
                ' page through ProcMainPgOpenAction, with no redirect.
                Case "V" 'Action For View
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")

                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                Case "D" 'Action For Delete
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                        'Audit trial (Delete)
                    End If
                    ' Same shape as Forward: from view mode it stores "D" and redirects, otherwise
                    ' ProcDeleteAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                Case "N" 'Action For New
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                        'Audit trial (add new)
                    End If
                    ' New is audited as "Add"; from view mode it stores "N" and redirects,
                    ' otherwise ProcAddAction runs with the tag set to N.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                Case "M" 'Action For Modify
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")

                    End If
                    ' Modify stores "M" and redirects from view mode, otherwise ProcEditAction
                    ' runs with the tag set to M.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel departs from the common shape. From view mode on a non-child page it
                ' saves, redirects and leaves at once. On any child page it ends in ProcBtnUp
                ' instead of ProcCancelAction, whether or not it came from view mode.
                Case "Z" 'Action For Cancel
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")

                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "Z")

                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' A child page in view mode gets no redirect here; after saving it falls
                        ' through to the child-page block below.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                            Exit Function
                        End If
                    End If


                    ' On a child page the tag is changed only if the view-mode branch above ran;
                    ' outside view mode it stays as it was when ProcBtnUp runs.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session.Item("BtnTriggered") = "BtnUp"
                        ' Both Exit Function calls in this case skip the save calls after the
                        ' Select; on the view-mode path those saves already ran just above.
                        Exit Function
                    End If
                    ' Only a non-child page outside view mode reaches the cancel handler.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcCancelAction()

                Case "C" 'Action For Confirm
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")

                    End If
                    ' Confirm follows the Forward pattern, including the extra True argument when
                    ' it runs locally.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A" 'Action For Approval
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                        'Audit trial (approval)

                    End If
                    ' Approval stores "A" and redirects from view mode, otherwise
                    ' ProcApprovalAction runs with the tag set to A.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                Case "R" 'Action For Reject
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")

                    End If
                    ' Reject stores "R" and redirects from view mode, otherwise ProcRejectAction
                    ' runs with the tag set to R.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()

                    End If

                Case "L" 'Action For Clear
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                        'Audit trial (clear)
                    End If
                    ' Clear redirects from view mode like the others.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, ProcClearAction runs without any tag change, so the
                        ' page keeps whatever mode it had.
                        ProcClearAction()
                    End If

                ' Print never redirects and has no view-mode branch.
                Case "P" 'Action For Print
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is P only while ProcPrintAction runs and is then restored from
                    ' PreTBAction; for example, printing while in mode M moves the tag from M to P
                    ' and back to M.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))

                Case "H" 'Action For GetHistory
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")

                    End If
                    ' History stores "H" and redirects from view mode, otherwise
                    ' ProcGetHistoryAction runs with the tag set to H.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                Case "G" 'Action For Show The Drafts
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                        'Audit trial (getdraft)

                    End If
                    ' Show drafts is audited as "GetDraft"; from view mode it stores "G" and
                    ' redirects, otherwise ProcGetDraftAction runs.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U" 'Action For Show Unauthorised
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                        'Audit trial (getunauthorized)
                    End If
                    ' Show unauthorised is audited as "GetUnauthorised"; from view mode it stores
                    ' "U" and redirects, otherwise ProcGetUnauthorised runs.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                Case "E" 'Action For Execute
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")

                    End If
                    ' From view mode, Execute stores "E" and redirects like the other actions.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(lclScr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + EvAcr + "&MID=" + lclMId + "&SCR=" + lclScr + "&MPT=" + lclMPt + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Execute behaves like Print: the tag is E only during
                        ' ProcExecuteAction and is then put back from PreTBAction.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' Reached by every path except the two Cancel exits. Because the redirects do not end
            ' the response, these calls also run after a redirect and save columns and fields a
            ' second time.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function
End Class
