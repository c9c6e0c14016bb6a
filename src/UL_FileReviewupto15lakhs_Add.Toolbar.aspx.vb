' Handles toolbar button clicks on this page, where each button is identified by a one-letter
' action code. When the stored operation tag "evOprtnTag" is "V", most actions do not run on this
' page. Instead they record the requested code in session, save the entity columns and dataset
' fields, and redirect to StrAddPageName with the query string rebuilt from the hidden page value.
' Otherwise the action sets the tag and calls its matching Proc handler. ViewState("PreTBAction")
' holds the tag from before the click so that Print and Execute can put it back. Column and
' dataset state is saved again after the Select for every path that does not exit early.
Imports System.Web.UI.WebControls
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page

#Region "Screen Events"

#Region "Toolbar Functions"

    ''' <summary>
    ''' Action is the one-letter toolbar code. When blnFrmShowMsg is True the audit row is skipped,
    ''' but the rest of the branch runs as usual. A code with no matching Case runs only the two
    ''' storage calls at the end.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            'Partial,Full Drafting should not be allowed in InEditMode
            'and New Button Click Trigger PreCheck Function
            'and GetModeColVal1 Value Is Set When Partial save and 
            'Deletion occurs and Value is Read When Button Click After it
            'Same When Mode is in View
            'Btn Value is Set
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' This is captured before any branch changes the tag, so it holds the last character
            ' of the old tag. For example, a tag of "V" stores "V". The Print and Execute branches
            ' read this value back to undo their own tag change.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' FnRetPageHdnVal returns numbered parts of HdnPageQryStrVal.Value. Parts 1 to 4 are
            ' carried unchanged into the MID, SCR, MPT and ACR keys of every redirect below.
            Dim ParWebScrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) 'Menu ID
            ' The screen id also prefixes the session key written on the view-mode path. For
            ' example, "S01" gives the key "S01CALLED".
            Dim ParScrIdStr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim ParMptIdep As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3) 'Query String MPT
            Dim ParACRefNo As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) 'ACR

            ' Nearly every Case repeats one pattern: audit, view-mode check, redirect or handler.
            ' A new button should copy that pattern and use its own audit label and Proc method.
            Select Case Action
                Case "F"

                    ' The audit call takes the session ids, the menu id from hidden part 1,
                    ' today's date formatted with Global_asax.DateFormat, and a label naming the
                    ' action.
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' A tag of "V" means a record is being viewed. The requested action then
                    ' continues on the add page instead of here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites any earlier value under the same key. Only the
                        ' most recent view-mode action code for this screen is kept.
                        Session.Add(ParScrIdStr & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' The new tag must be written before the columns and fields are saved.
                        ' Otherwise the redirected request would see the old "V" tag.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages add "CHILD=YES" to the redirect. Apart from that, the two
                        ' URLs are the same.
                        If IsChildPage Then
                            ' Passing False does not end the response, so execution carries on.
                            ' After the Select, the two storage calls at the end run again for
                            ' this request.
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm pass True as the third argument to FnChangeColValues.
                        ' Every other branch passes False. Keep this difference if the branches
                        ' are ever merged.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                Case "V"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    ' View has no view-mode redirect check. It always sets the tag to "V" and
                    ' opens the main page.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ' Once this runs, the tag is "V". The next toolbar click other than View,
                    ' Print or Clear will take the redirect path.
                    ProcMainPgOpenAction()

                Case "D"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    ' Delete follows the same redirect-or-handle pattern as Draft. Its only
                    ' differences are the audit label, the session code "D", and the call to
                    ' ProcDeleteAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If

                Case "N"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    ' Add follows the same pattern. On a non-view page it sets the tag to "N"
                    ' before ProcAddAction, so the handler sees the new tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                ' Modify records "M" and ends in ProcEditAction. The other steps match the Add
                ' branch.
                Case "M"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel is the only branch where the view-mode path and the normal path can both
                ' run in one call.
                Case "Z"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    ' In view mode the session code and new tag are stored for both page types.
                    ' However, only a non-child page redirects here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' A child page in view mode does not redirect. It falls through to the
                        ' child-page block below after the session code and tag have already been
                        ' changed.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                            ' Exiting here skips the storage calls at the end. That is acceptable
                            ' because they were just made two lines above.
                            Exit Function
                        End If
                    End If

                    ' A child page always ends here, whether or not it was in view mode. ProcBtnUp
                    ' runs instead of ProcCancelAction. On a non-view page the tag is left
                    ' unchanged.
                    If IsChildPage Then
                        ProcBtnUp()
                        ' This session flag is set after ProcBtnUp returns. The Exit Function then
                        ' skips the storage calls at the end.
                        Session.Item("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only non-child pages that are not in view mode reach ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                ' Confirm behaves like Draft: on a non-view page it passes True to
                ' FnChangeColValues before ProcConfirmAction.
                Case "C"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' As in the Draft branch, the True argument here differs from the
                        ' neighbouring branches.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval and Reject below are built the same way. They differ only in their
                ' audit label, session code and Proc handler.
                Case "A"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                ' Reject records "R" for the add page in view mode. Otherwise it sets the tag and
                ' calls ProcRejectAction.
                Case "R"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                ' Clear differs from its neighbours on the normal path, as the next comment
                ' explains.
                Case "L"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' On a non-view page Clear calls its handler without setting the tag to
                        ' "L". Whatever tag was there before the click stays in place.
                        ProcClearAction()
                    End If

                ' Print has no view-mode redirect. It runs in any mode, including "V", and
                ' afterwards the earlier tag is put back.
                Case "P"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is "P" only while ProcPrintAction runs. The handler can read it, but
                    ' it is gone by the time the storage calls after the Select run.
                    FnChangeColValues("evOprtnTag", Action, False)

                    ProcPrintAction()

                    'This call is required because print button click if clicked will overwrite the resultant
                    'column value to become Print_Add and if delete button is clicked after this, it will
                    'find the Print_Add value instead of Add_ as expected.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ' History, GetDraft, GetUnauthorised and Execute keep the usual pattern. History
                ' records "H" and calls ProcGetHistoryAction.
                Case "H"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(ParScrIdStr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                ' GetDraft records "G" for the add page in view mode. Otherwise it sets the tag
                ' and calls ProcGetDraftAction.
                Case "G"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ParScrIdStr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised records "U" in view mode. Otherwise it calls ProcGetUnauthorised
                ' after setting the tag.
                Case "U"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(ParScrIdStr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If


                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute redirects in view mode like the other branches. On the normal path it
                ' restores the old tag the way Print does.
                Case "E"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(ParScrIdStr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ParACRefNo & "&MID=" & ParWebScrName & "&SCR=" & ParScrIdStr & "&MPT=" & ParMptIdep & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' The tag is "E" only while ProcExecuteAction runs.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' Restoring PreTBAction puts back a single character. For example, if the
                        ' tag was "N" before the click, it is "N" again after the handler returns.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If



            End Select

            ' This runs for every path except the two child-page Cancel exits. For redirects it is
            ' the second save in the same request.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' The exception is rethrown with its original stack. The Try block catches nothing for
            ' its own handling.
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
