' Handles the page's toolbar buttons: a one-letter action code picks a branch in FnToolbarActions.
' Each branch can write an audit entry, set the "evOprtnTag" value, and then either redirect to
' StrAddPageName or run the matching Proc handler on this page. It redirects when the current tag
' is "V" and runs the handler otherwise. State is passed through session keys,
' ViewState("PreTBAction") and the hidden field HdnPageQryStrVal, whose first four parts supply
' the redirect query string. Apart from the Z action's early exits, control always ends in
' AsgnEntColintoStorage followed by AsgnDsfldsintoSession.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTProcessCBSWeb.FRW
Imports TTProcessCBS.FRW
Imports DAL_INTACCTS.FRW
Imports TTProcessCBS.CV
Imports TTProcessCBSWeb.CV
Imports TTProcessCBS.Validations
Imports TTProcessCBS.Temp_DB
Imports TTProcessCBS.RecStatus
Imports TTProcessCBS.CoreEntities
Imports OM.FRW
Imports OM.BO
Imports TTProcessCBSFRW.CommonFunctions
Imports System.Web
Imports TTProcessCBSFRW


Partial Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Runs one toolbar action named by a single letter. When blnFrmShowMsg is True, every audit
    ''' write is skipped but the action still runs, so a caller can repeat an action without logging
    ''' it twice. No value is assigned to the function result.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If Not blnFrmShowMsg And (Right(FnRtnColValue("evOprtnTag"), 1) = Action) Then
            End If
            ' Keeps the last character of the current tag so Print (P) and Execute (E) can put it
            ' back after their handler runs. For example, a tag of "M" stores "M", and after
            ' printing the tag is set back to "M". The value lives in ViewState, so it is carried
            ' across postbacks of this page only.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' Parts 1 to 4 of the hidden field feed the redirect query string as MID, SCR, MPT and
            ' ACR. Part 2 (the screen code) also prefixes the session key that records which
            ' action caused a redirect.
            Dim strMenuPsblCd As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strScrCd As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMenuPssblPartCd As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strAcsRight As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Most cases share one pattern: audit, then either redirect or run the handler, based
            ' on whether the current tag is "V". V, P and Z differ from it, and L skips the tag
            ' update in its handler branch.
            Select Case Action

                ' Draft action; the audit label passed is "Draft".
                Case "F"
                    If Not blnFrmShowMsg Then
                        ' Each audit call passes the session's UNQID and evUsrId, the literal
                        ' "Screen", hidden-field part 1, today's date formatted with
                        ' Global_asax.DateFormat, and a label for the action.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' From the "V" state the action is not run here. The letter is stored under
                    ' "<screen code>CALLED", the tag is switched, and storage and session are
                    ' assigned before redirecting. Session.Add replaces any letter stored earlier
                    ' under the same key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Child pages add CHILD=YES to the query string. Passing False to
                            ' Redirect does not end the response, so execution carries on to the
                            ' two calls after the Select.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only F and C pass True as the third argument to FnChangeColValues; every
                        ' other branch uses the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never redirects, even when the tag is already "V". It always sets the tag
                ' and runs ProcMainPgOpenAction.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                ' Delete follows the shared pattern with the audit label "Delete" and
                ' ProcDeleteAction as the handler.
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                ' Add follows the shared pattern with the label "Add" and ProcAddAction as the
                ' handler.
                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                ' Modify follows the shared pattern with the label "Modify" and ProcEditAction as
                ' the handler.
                Case "M"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel has its own flow. From "V" on a non-child page it redirects and exits at
                ' once, so the trailing storage calls are skipped. From "V" on a child page it
                ' sets the tag and assigns storage, then falls through to the child handling
                ' below.
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' Every child page ends up here, whether or not the tag was "V". ProcBtnUp
                    ' runs, Session("BtnTriggered") is set to "BtnUp", and the function exits
                    ' before the trailing calls. On a child page that was not in "V", the tag is
                    ' never changed to "Z".
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page whose tag was not "V" reaches this point; it sets
                        ' the tag and runs ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If


                ' Confirm works like Draft, including the True third argument when the tag is set
                ' before ProcConfirmAction.
                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval follows the shared pattern with the label "Approval" and
                ' ProcApprovalAction as the handler.
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                ' Reject follows the shared pattern with the label "Reject" and ProcRejectAction
                ' as the handler.
                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                ' Clear follows the shared pattern for the redirect branch only.
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' This is the only handler branch that does not change the tag first.
                        ' ProcClearAction therefore runs with the tag that was current before the
                        ' click.
                        ProcClearAction()
                    End If

                ' Print skips the "V" check and never redirects. The tag is set to "P" only while
                ' ProcPrintAction runs and is then restored from the value saved in ViewState. For
                ' example, "V" becomes "P", and after printing it is "V" again.
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")))

                ' History follows the shared pattern with the label "History" and
                ' ProcGetHistoryAction as the handler.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                ' GetDraft follows the shared pattern with the label "GetDraft" and
                ' ProcGetDraftAction as the handler.
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised follows the shared pattern with the label "GetUnauthorised" and
                ' ProcGetUnauthorised as the handler.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                ' Execute redirects from "V" like the shared pattern. In the handler branch it
                ' behaves like Print: the tag is "E" only during ProcExecuteAction and is then
                ' restored to the saved previous value.
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrCd & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcsRight & "&MID=" & strMenuPsblCd & "&SCR=" & strScrCd & "&MPT=" & strMenuPssblPartCd & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")))
                    End If

                ' An unknown letter writes no audit entry and leaves the tag as it was. Only the
                ' two trailing calls run.
                Case Else

            End Select


            'Assigning Entire Database Storage from Entire Hidden Field that is passed accross the Page
            AsgnEntColintoStorage()
            'Assigning DataSet from Session back to Controls on User Interface
            AsgnDsfldsintoSession()
        Catch
            ' Any exception is rethrown with its stack trace intact; nothing is handled or logged
            ' here.
            Throw
        End Try
    End Function

End Class
