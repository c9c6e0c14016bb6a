' Dispatches the page's toolbar buttons: a one-letter action code selects a branch that writes an
' audit row, sets the evOprtnTag column and runs the matching Proc routine. When the tag is still
' V, most actions skip the Proc routine and prepare a redirect instead. They store the requested
' letter in session under the screen value plus CALLED, save entity columns and dataset fields,
' and redirect to StrAddPageName with query values rebuilt from HdnPageQryStrVal. The last
' character of the previous tag is kept in ViewState so Print and Execute can put it back. Unless
' a branch exits early or an error is rethrown, the method ends by saving entity columns and
' dataset fields again, so storage and session reflect the tag set here.
Imports System.Web.UI
Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is one letter matched by the Select Case below. Passing blnFrmShowMsg as True
    ''' suppresses the audit row in every branch and changes nothing else. No return type is
    ''' declared and no result is assigned, so callers get Nothing.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The Catch only rethrows with Throw, which keeps the original stack trace. An error from
        ' an audit call, a Proc routine or a redirect reaches the caller unchanged and skips the
        ' closing storage calls.
        Try
            Dim StrHMod As String
            Dim StrHScr As String
            Dim StrHMPT As String
            Dim StrHACR As String
            Dim StrHAction As String
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves only the last character of the current tag, before any branch changes it.
            ' Print and Execute write this value back as the whole tag once their routine
            ' finishes. A tag of V is saved as V and restored as V.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' Positions 1 to 4 of the hidden query value become MID, SCR, MPT and ACR in the
            ' redirect URLs below. Position 1 is also what every audit call records as its module
            ' value.
            StrHMod = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrHScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrHMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrHACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            StrHAction = Action
            ' An Action that matches no Case does nothing inside the Select and only reaches the
            ' closing storage calls.
            Select Case StrHAction
                Case "F"
                    ' The audit row carries the session UNQID and evUsrId, the page's module
                    ' value, today's date formatted with Global_asax.DateFormat, and a label
                    ' naming the action, here Draft.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    ' Only an exact tag of V takes the redirect path. Any other tag runs the Draft
                    ' routine on this page.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        ' Session.Add keys the requested letter by the screen value, so the
                        ' redirected page can read which button was pressed. If the screen value
                        ' is X, the key is XCALLED and holds F.
                        Session.Add(StrHScr & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Redirect is called with endResponse False, so the request is not
                            ' ended here. Execution falls through to the storage calls after the
                            ' Select, which then run a second time. A child page adds CHILD=YES to
                            ' the query string.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as the third argument, as Confirm does. Every other
                        ' call in this method passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no redirect branch. It always sets the tag to V and runs the main-page
                ' open routine, so later toolbar actions on this page see tag V and redirect.
                Case "V"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                Case "D"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    ' Same redirect pattern as Draft, recording D. Outside view mode the delete
                    ' routine runs after the tag is set to D.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    ' Add follows the redirect pattern with N. Otherwise the tag becomes N before
                    ' the add routine runs, so that routine sees the new tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                Case "M"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    ' For Modify with tag V, the session key gets M. The URL becomes
                    ' StrAddPageName followed by ACR, MID, SCR and MPT taken from hidden positions
                    ' 4, 1, 2 and 3, then SCRTYP from StrScrType.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If
                ' Cancel is the only action whose flow depends on IsChildPage outside the
                ' redirect. With tag V on a non-child page it redirects and exits. On a child page
                ' it always goes back through ProcBtnUp, even after the V-path bookkeeping. On a
                ' non-child page without tag V it sets the tag to Z and runs the cancel routine.
                Case "Z"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Unlike the other actions, Cancel redirects only when the page is not a
                        ' child. A child page in view mode has already stored its state and
                        ' continues to the child check below.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                            ' Exiting here skips the closing storage calls, which were already
                            ' made just above.
                            Exit Function
                        End If
                    End If
                    If IsChildPage = True Then
                        ' A child page never reaches ProcCancelAction. ProcBtnUp runs instead, and
                        ' when the tag was not V the tag is left unchanged.
                        ProcBtnUp()
                        ' Records which button path ran in session. The early exit then skips the
                        ' closing storage calls.
                        Session.Item("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If
                Case "C"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    ' Confirm follows the redirect pattern with C. Otherwise it sets the tag with
                    ' True as the third argument, matching Draft.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    ' Approval records A before redirecting, or sets the tag to A and runs the
                    ' approval routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    ' Reject records R before redirecting, or sets the tag to R and runs the
                    ' reject routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                Case "L"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    ' Clear records L before redirecting when the tag is V.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode Clear does not change the tag. The clear routine runs
                        ' with the tag left as it was before the button was pressed.
                        ProcClearAction()
                    End If
                ' Print has no redirect branch. The tag is P only while the print routine runs.
                Case "P"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' Restores the character saved in PreTBAction. A print from tag M leaves the
                    ' tag as M afterwards, so the closing storage calls store M, not P.
                    FnChangeColValues("evOprtnTag", Me.ViewState.Item("PreTBAction"), False)
                Case "H"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    ' History records H before redirecting, or sets the tag to H and runs the
                    ' history routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    ' Get Draft records G before redirecting, or sets the tag to G and loads a
                    ' draft through its routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    ' Get Unauthorised records U before redirecting, or sets the tag to U and runs
                    ' its routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    ' Execute records E before redirecting. On that path the previous tag is not
                    ' restored, so E is what gets stored.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'IF OPENFROM VALUE IS V THEN GO FOR MAIN PAGE. 
                        Session.Add(StrHScr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHACR & "&MID=" & StrHMod & "&SCR=" & StrHScr & "&MPT=" & StrHMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' Restores the saved tag as Print does, so tag E lasts only for the
                        ' execute routine's run.
                        FnChangeColValues("evOprtnTag", Me.ViewState.Item("PreTBAction"), False)
                    End If
            End Select
            ' Runs for every action that did not exit early, including redirect paths where
            ' Redirect did not end the request. Entity columns and dataset fields are stored after
            ' the final tag change.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function
End Class
