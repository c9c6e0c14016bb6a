' Turns a toolbar action letter into page behaviour. Each call saves the last character of the
' current operation tag "evOprtnTag" in ViewState, reads four values from the hidden query-string
' field and picks a case by letter. Every case writes an audit row unless blnFrmShowMsg is True.
' Most cases then branch on the tag: if it is "V", they record the letter in session, switch the
' tag, save entity columns and dataset fields and redirect to StrAddPageName; otherwise they
' switch the tag and call a Proc handler on this page. Print and Execute put the saved tag back
' after their handler, and most paths end by saving columns and fields again.
#Region "Namespaces"

Imports System
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports TTUtils
#End Region
Partial Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page
#Region "Function"
#Region "FnToolbarActions"
    ''' <summary>
    ''' Action is a single letter, and each recognised letter has its own Case. Any other letter
    ''' matches no case, so only the closing storage calls at the end run. Passing blnFrmShowMsg as
    ''' True suppresses the audit row that each case writes first; the rest of the case runs the
    ''' same either way.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Only the last character of the current tag is kept, so a tag ending in "M" stores
            ' "M". It is captured before any case changes the tag, which is what lets the Print
            ' and Execute branches restore the previous mode afterwards. It is overwritten on
            ' every call, so it always refers to the mode at the start of this call.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            Dim StrSallID As String
            Dim StrSScr As String
            Dim StrSScrType As String
            Dim strArc As String
            ' The four positions read from HdnPageQryStrVal are reused unchanged in every
            ' redirect. Position 1 becomes MID, 2 becomes SCR and the prefix of the session key, 3
            ' becomes MPT and 4 becomes ACR, while SCRTYP comes from the separate member
            ' StrScrType.
            StrSallID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrSScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrSScrType = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strArc = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case Action
                ' Each case first writes an audit row with a label for its action ("Draft" here),
                ' the user id held in session and today's date formatted with
                ' Global_asax.DateFormat. The record id passed is the same position-1 value held
                ' in StrSallID.
                Case "F"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the action is not processed on this page. The letter is stored
                    ' in session under the screen key, so a StrSScr of "XYZ" gives the key
                    ' "XYZCALLED" with value "F". The tag is then switched, the current values are
                    ' saved and the browser is redirected to StrAddPageName with the rebuilt query
                    ' string.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The entity columns and dataset fields are saved before the redirect so
                        ' that the state held on this page is in storage and session when the next
                        ' request starts.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages add CHILD=YES to the URL. Passing False to Redirect does not
                        ' end the response, so execution continues through the rest of this
                        ' method, including the closing storage calls.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only cases that pass True as the third
                        ' argument to FnChangeColValues. Keep that difference if the
                        ' near-identical branches are ever merged.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ' In any mode other than "V", the draft handler runs on this page without
                        ' a redirect.
                        ProcDraftAction()
                    End If
                ' View has no forwarding branch. It always sets the tag to "V" and reopens the
                ' main page, which produces the state that the other cases test for.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete, Add (N), Modify (M), Approval (A), Reject (R), History (H), GetDraft (G)
                ' and Unauthorised (U) follow the same two-way pattern as Draft. They differ only
                ' in the audit label, the session letter and the handler called outside view mode.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel breaks the common pattern. Its result depends on both the view-mode test
                ' and whether this is a child page, and two of its paths leave early.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' In view mode a non-child page redirects and returns at once, so the
                        ' closing storage calls are skipped on this path. A child page does not
                        ' redirect here; it falls through to the child handling below with the tag
                        ' already set to "Z" and the values already saved.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' On a child page ProcCancelAction is not reached. The page calls ProcBtnUp,
                    ' records "BtnUp" in session and returns, again skipping the closing storage
                    ' calls. On a child page outside view mode the tag is left unchanged, because
                    ' no tag change happens on that path.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    ' Confirm follows the Draft shape, including the True argument when it is
                    ' handled on this page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Outside view mode, Clear does not change the tag before ProcClearAction, so the
                ' page keeps whatever mode it was in. In view mode it forwards like the other
                ' cases.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If

                ' Print never forwards, even in view mode. The tag is set to "P" only while
                ' ProcPrintAction runs and is then restored from the saved letter, so a page in
                ' mode "M" goes to "P" and back to "M".
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' ViewState("PreTBAction") holds the letter taken at the start of this call,
                    ' so the restore returns to the mode the page was in when the toolbar action
                    ' arrived.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))

                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' In view mode Execute forwards like the other cases. Otherwise it restores the
                ' previous tag after ProcExecuteAction, the same way Print does.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrSScr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strArc & "&MID=" & StrSallID & "&SCR=" & StrSScr & "&MPT=" & StrSScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Without this restore the tag would stay at "E" after execution, and
                        ' later calls would no longer see the page's earlier mode.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

            End Select
            ' Shared tail for every case except the Cancel paths that return early. It runs after
            ' the redirects as well, since they do not end the response, and an unmatched letter
            ' reaches it directly.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function
#End Region
#End Region
End Class
