' Routes a one-letter toolbar action code to the page's handling for draft, view, delete, add,
' modify, cancel, confirm, approve, reject, clear, print, history, get-draft, get-unauthorised and
' execute. For most codes the current operation tag decides the path. In view mode ("V") the code
' is saved in session under the screen key, the tag is switched, entity and dataset fields are
' stored, and the browser is redirected to the add page. Otherwise the tag is switched and the
' matching Proc routine runs in place. Print, and execute outside view mode, put the previous tag
' back afterwards, and the fields are stored again after the Select unless a cancel path exits
' early.
#Region "Imports"

Imports System
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports TTUTILITY
Imports System.Web.htmltextwriter
Imports System.Math
Imports OM
Imports System.Security.Cryptography
Imports TEMPHEADER
Imports DO_INTACCTS.clsGUID
Imports BP
Imports System.Xml.Serialization
Imports DO_INTACCTS
Imports System.Web.Script.Services
Imports DAL_INTACCTS

Imports OM_INTACCTS
Imports ProcessTransaction
#End Region

Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page


#Region "ToolBar Actions"

    'Purpose : To process user  action for Toolbar option . Use only for those actions which are rendered HostPage/Parent Page ONLY
    'Calling page : FnInstaceActions()
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The function declares no return type and never assigns a result, so callers receive
        ' Nothing. Its whole effect is on the operation tag, session, view state, the audit trail
        ' and the response. An Action with no matching Case still records the previous tag and
        ' stores the entity and dataset fields again.
        Try

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            'put last action in viewstate
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Positions 1 to 4 of the hidden query-string value are read once so every redirect
            ' below rebuilds the same ACR, MID, SCR and MPT parameters. SCR also prefixes the
            ' session key that records which action caused a redirect.
            Dim MID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim SCR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim MPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim ACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Matching is exact and case-sensitive on the single letter, so "f" reaches no case.
            Select Case Action

                Case "F"
                    ' Passing blnFrmShowMsg as True skips the audit insert in every case.
                    ' Otherwise the row carries the unique session id, the user id, hidden-field
                    ' position 1 and today's date in the application date format, with the action
                    ' label as the last argument.
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' From view mode the draft is not processed here. The letter is left in
                    ' session, the tag and stored fields are updated, and the add page is
                    ' reloaded, so draft handling happens on the next request instead.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' Storing entity columns and dataset fields before the redirect lets the
                        ' reloaded page pick up the current state. The redirect passes endResponse
                        ' False, so execution continues and reaches the same two calls again after
                        ' the Select.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages get an extra CHILD=YES parameter; apart from that the two
                        ' redirect URLs are identical.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only draft and confirm pass True as the third argument to
                        ' FnChangeColValues; the other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never redirects, even when the tag is already "V"; it sets the tag and
                ' opens the main page directly.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                ' Delete, add, modify, approve, reject, history, get-draft and get-unauthorised
                ' all follow the same view-mode redirect pattern as draft. They differ only in the
                ' letter saved in session, the audit label and the Proc routine called outside
                ' view mode.
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Delete")

                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the tag is set to "D" before ProcDeleteAction runs, so
                        ' the routine starts with the new tag already in place.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If


                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel is the only case with branches that exit early and so skip the storage
                ' calls after the Select.
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' In view mode a full page gets its redirect and exits at once. A child page
                    ' skips the redirect here and falls into the child branch below with the tag
                    ' already changed to "Z".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                            Exit Function 'if whole page is refreshed by Cancel then no need to call anything after this
                        End If

                    End If
                    ' Child pages, whether they came from view mode or not, never run
                    ' ProcCancelAction; they call ProcBtnUp and set the session flag before
                    ' leaving. For example, with tag "V" on a child page, the session key becomes
                    ' "Z", the tag becomes "Z", the fields are stored, and then ProcBtnUp runs.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a full page outside view mode reaches here, so this is the one
                        ' cancel path that continues to the storage calls at the end.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If


                ' Outside view mode, confirm uses the three-argument tag change, like draft,
                ' before ProcConfirmAction.
                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                ' In view mode, clear switches the tag to "L" and redirects like the other cases.
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' This branch leaves the operation tag unchanged before ProcClearAction
                        ' runs, so the routine sees whatever tag was current.
                        ProcClearAction()
                    End If

                ' Print never redirects and is handled the same way in every mode.
                Case "P"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is "P" only while ProcPrintAction runs. For example, starting in
                    ' "V", the tag goes from "V" to "P" and back to "V" from PreTBAction, so the
                    ' page stays in view mode after printing.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))  'replace with the previous state



                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                ' In view mode, execute redirects like the other cases and does not restore the
                ' previous tag.
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Date.Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(SCR & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MID & "&SCR=" & SCR & "&MPT=" & MPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' For example, starting from "M", the tag becomes "E" for
                        ' ProcExecuteAction and then returns to "M".
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        'replace with the previous state
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If


            End Select
            ' These calls run after every case that does not exit early, including after the
            ' redirects above, because those redirects do not end the response. The view-mode
            ' paths therefore store the same state twice.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace, so callers see
            ' the failure as raised; nothing is logged or undone here.
            Throw
        End Try
    End Function

#End Region

End Class
