' Partial page code that turns a toolbar action letter into either a redirect or a local action
' handler. FnToolbarActions first saves the current operation tag's last character and reads
' company, screen, menu-part and ACR values from the hidden query-string field. Each case writes a
' screen audit entry unless blnFrmShowMsg is set. While the page is still in view mode ("V"), most
' cases record the letter in a per-screen session key, save the entity collection and dataset
' fields, and redirect to StrAddPageName. Otherwise they update evOprtnTag and call the matching
' Proc…Action method. A final save of storage and session runs after the Select.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.Security
Imports TTSharedRoutines.RTVGrid
Imports TTSharedRoutines
Imports TTSharedRoutines.TTSharedControlRoutines
Imports OM
Imports System.Web.Services
Imports System.Xml.Serialization
Imports TTAuditTrail.DAL
Imports TTSharedRoutines.DTLGrid
Imports FRW = THEMEPROCBSFRW.FRW
Imports BS = THEMEPROCBS.BusinessServices
Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is a one-letter toolbar code, and unknown letters match no case and only reach the
    ''' final save calls. When blnFrmShowMsg is True, the audit insert is skipped but the action
    ''' itself still runs, so callers re-entering after a message do not log it twice.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' These four values are only used to rebuild the redirect query string and the session
            ' key, so they must be read before any branch redirects.
            Dim StrCompCode, StrScrCode, StrMnuPrtPg, StrACR As String

            ' Right(...,1) keeps just the last character of the current tag. Print and Execute
            ' later restore the tag from this value: if the tag was "N" before a Print, it is "N"
            ' again once ProcPrintAction returns.
            ViewState("PreTBAction") = Right(CType(FnRtnColValue("evOprtnTag"), String), 1)

            ' FnRetPageHdnVal takes positions 1 to 4 from the same hidden field, and the redirects
            ' send them back as MID, SCR, MPT and ACR.
            StrCompCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMnuPrtPg = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            'Following Provision is required to Avoid Recursive Call
            'to this Function when Transaction is called from Associate/Expanded Menu
            Select Case Action
                ' Draft and Confirm are the only cases that pass True as the third argument of
                ' FnChangeColValues when the tag changes locally; the other cases pass False.
                Case "F" 'Draft
                    ' The audit records the user, the company code from hidden position 1, today's
                    ' date in Global_asax.DateFormat and a label that names the action.
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' A tag of "V" means the page is still on the view screen, so the action is
                    ' handed to the add page rather than run here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen code plus "CALLED", for example "X" becomes
                        ' "XCALLED" = "F". Session.Add overwrites an existing key, so only the
                        ' latest letter for that screen is kept.
                        Session.Add(StrScrCode & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' The tag is changed before the save, so the stored column values that
                        ' reach the add page already carry the new action letter.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages add "&CHILD=YES"; apart from that, the two redirect URLs are
                        ' the same.
                        If IsChildPage Then
                            ' Redirect is called with False, so the request is not ended here and
                            ' execution continues to the save calls after the Select.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the tag is switched to "F" and the draft is processed
                        ' on this page.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects; it sets the tag to "V" and reopens the main page content,
                ' which puts later toolbar clicks back on the redirect path.
                Case "V" 'View

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                ' Delete, Add, Modify, Approval, Reject, History, Get Draft, Get Unauthorised and
                ' Execute use the same pattern: redirect from view mode, otherwise tag change plus
                ' a local handler.
                Case "D" 'Delete

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' For example, a Delete clicked from view mode stores "D" under the screen's
                    ' CALLED key and opens the add page instead of deleting here.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrScrCode & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' The tag is set before ProcDeleteAction, so any code in the handler that
                        ' reads evOprtnTag sees "D".
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N" 'Add

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                Case "M" 'Modify

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel differs from the other cases because child pages never fall through to
                ' ProcCancelAction; they go up a level instead.
                Case "Z" 'Cancel

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' From view mode a non-child page redirects and stops, while a child page
                    ' saves its state here and then continues to the child branch below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                            ' Exit Function here skips the final save calls, which already ran a
                            ' few lines above.
                            Exit Function
                        End If
                    End If
                    ' This test is reached both from view mode on a child page and from any other
                    ' tag.
                    If IsChildPage Then
                        ' On a child page Cancel calls ProcBtnUp and leaves the tag unchanged.
                        ProcBtnUp()
                        ' BtnTriggered marks in the session that an up action was taken; the early
                        ' exit then skips the final storage save.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' Only non-child pages set the tag to "Z" and run the full cancel
                        ' handling.
                        ProcCancelAction()
                    End If

                Case "C" 'Confirm

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm shares Draft's True flag when it changes the tag on this page.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A" 'Approval

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                Case "R" 'Reject

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                ' Clear redirects from view mode like the others but, unlike them, does not change
                ' the tag before calling ProcClearAction locally.
                Case "L" 'Clear

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If

                ' Print never redirects, even from view mode; it runs on the current page
                ' regardless of the tag.
                Case "P" 'Print

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If

                    ' The tag is "P" only while ProcPrintAction runs and is then put back, so
                    ' printing does not change the page's operation state.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' PreTBAction holds only one character, so the restored tag is always a single
                    ' letter.
                    FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)


                Case "H" 'History
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                ' The audit label for this case is "GetDraft" and for the next is
                ' "GetUnauthorised", not the words in the case comments.
                Case "G" 'Get Draft 

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                Case "U" 'Get Unauthoised

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute is the only non-print case that restores the earlier tag after its
                ' handler, and it does so only on the local path.
                Case "E" 'Execute

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrCode & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrCompCode & "&SCR=" & StrScrCode & "&MPT=" & StrMnuPrtPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' After execution the page goes back to the operation it was in before,
                        ' for example "M" if Execute was pressed while modifying.
                        FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                    End If

            End Select
            ' These calls run after every case that does not exit early, including the redirect
            ' paths, because Redirect(..., False) lets the method continue. They store the state
            ' left by the handler.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Throw with no argument rethrows the same exception and keeps its stack trace, so
            ' callers receive the handler's original error.
            Throw
        End Try
    End Function


End Class
