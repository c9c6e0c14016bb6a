' Handles the page's toolbar by mapping a one-letter action code to an audit entry, a change to
' the "evOprtnTag" operation tag, and either a Proc... handler or a redirect. When the current tag
' is "V", most actions do not run here. They record the action in Session under the screen id,
' save entity and dataset state, and redirect to the add page so the action runs there. In every
' other case the tag is set before the matching handler runs, so handlers can read the new mode.
' After the Select, state is saved again unless a branch left early with Exit Function.
Imports DAL_INTACCTS
Imports OM_INTACCTS
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

#Region "Tool Bar Button Actions"

    ''' <summary>
    ''' Action is the one-letter toolbar code. When blnFrmShowMsg is True, no audit row is written
    ''' for the action; the rest of the flow is the same. An unknown Action matches no Case, so only
    ''' the final state save at the end runs.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Only the last character of the tag is kept. The "P" and "E" branches use this saved
            ' value to put the tag back after their handler runs.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' The hidden field holds the page's query values by position: 1 user, 2 screen, 3
            ' module, 4 module action. These are put back into the redirect query strings below as
            ' MID, SCR, MPT and ACR.
            Dim UserId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Dim ScreenId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            Dim ModuleId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            Dim ModuleAction As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            ' Each branch writes its audit row first. The label it passes (for example "Draft" for
            ' F, "View" for V, "Delete" for D) is the only text that ties a letter to an
            ' operation.
            Select Case Action
                Case "F"
                    ' The fourth argument reads hidden-field position 1 again, so it matches
                    ' UserId. The date is today's date, formatted with Global_asax.DateFormat.
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    ' In view mode the page does not run the action itself. It hands the action to
                    ' the add page through Session and a redirect.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen id plus "CALLED", so each screen has its own
                        ' pending action. Session.Add replaces any value already stored under that
                        ' key.
                        Session.Add(ScreenId & "CALLED", "F")
                        Call FnChangeColValues("evOprtnTag", Action)
                        ' Entity columns and dataset fields are saved before the redirect so the
                        ' add page can load them. They are saved again after the Select, because a
                        ' redirect with False does not stop execution here.
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' The same query string is rebuilt from the hidden-field values, and
                            ' CHILD=YES is added only for child pages. Passing False lets the
                            ' request finish normally instead of being aborted.
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' F and C are the only branches that pass True as the third argument when
                        ' changing the tag; every other branch uses the two-argument form.
                        Call FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcDraftAction()
                    End If
                ' V has no view-mode check. It always sets the tag to "V" and runs the main-page
                ' open handler, which is the mode the other branches test for.
                Case "V"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    Call FnChangeColValues("evOprtnTag", Action)
                    Call ProcMainPgOpenAction()
                ' D, N, M, A, R, H, G, U and E follow the same pattern as F. From view mode they
                ' record the action, save state and redirect; otherwise they set the tag and call
                ' their own handler.
                Case "D"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "D")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcDeleteAction()
                    End If

                Case "N"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "N")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcAddAction()
                    End If

                Case "M"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "M")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcEditAction()
                    End If

                ' Z is the one branch whose result depends on IsChildPage as well as on view mode,
                ' and two of its paths exit before the final state save.
                Case "Z"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "Z")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        ' From view mode on a normal page, the function redirects and returns at
                        ' once, so the state save after the Select is skipped. On a child page
                        ' nothing is redirected here, even though the Session key and tag were
                        ' already set above.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' On a child page, cancel always goes to ProcBtnUp, whatever the mode, and the
                    ' tag is not set to "Z" on this path.
                    If IsChildPage = True Then
                        Call ProcBtnUp()
                        ' The flag in Session tells later code that the up-button path ran. Exit
                        ' Function then skips the state save at the end.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcCancelAction()
                    End If

                ' C works like F, but calls the confirm handler and passes True when setting the
                ' tag outside view mode.
                Case "C"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "C")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "A")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "R")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcRejectAction()
                    End If
                ' L follows the shared view-mode redirect pattern.
                Case "L"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "L")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other branches, the non-view path of clear leaves the tag
                        ' unchanged, so the previous mode stays in effect after ProcClearAction.
                        Call ProcClearAction()
                    End If
                ' P has no view-mode check, so print runs in place even from view mode and never
                ' redirects.
                Case "P"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    ' The tag is "P" only while the print handler runs. Example: starting from tag
                    ' "V", the saved value is "V", the tag becomes "P" for ProcPrintAction, and
                    ' then goes back to "V".
                    Call FnChangeColValues("evOprtnTag", Action)
                    Call ProcPrintAction()
                    ' The tag is restored from the one character saved in ViewState at the start,
                    ' not from the full earlier value.
                    Call FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                Case "H"
                    'history 
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "H")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetHistoryAction()
                    End If

                Case "G"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "G")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetDraftAction()
                    End If

                Case "U"
                    'get unauthorised
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "U")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetUnauthorised()
                    End If

                ' E redirects from view mode like the other branches.
                Case "E"
                    If Not blnFrmShowMsg Then Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScreenId & "CALLED", "E")
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ModuleAction & "&MID=" & UserId & "&SCR=" & ScreenId & "&MPT=" & ModuleId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, the tag is "E" only during ProcExecuteAction and is
                        ' then restored from ViewState, the same way as for print.
                        Call FnChangeColValues("evOprtnTag", Action)
                        Call ProcExecuteAction()
                        Call FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' This runs after every branch except those that Exit Function. It saves any changes a
            ' handler made, and after a redirect it saves the state a second time.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
