' Routes a one-letter toolbar action for this page to its matching Proc handler, and writes an
' audit record first unless the call came with blnFrmShowMsg set. The page's current mode is held
' in the "evOprtnTag" column. It is read through FnRtnColValue and written through
' FnChangeColValues, and its last character is kept in ViewState("PreTBAction") so some actions
' can restore it. When the page is in view mode ("V"), most actions do not run here. Instead they
' record the requested letter in session, persist the entity columns and dataset fields, and
' redirect to StrAddPageName with the four values held in HdnPageQryStrVal. Every path except the
' two Cancel exits ends by persisting that state again.
Imports TlongPrj = System.Threading

Imports System.Data.SqlClient

Imports TTClasses.ImageFunctions

Imports TTTranLibrary
Imports System.Web.UI.WebControls
Imports System.Web
Imports TTPrintLib
Imports System.Web.UI


Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page
    
    ''' <summary>
    ''' Action is one of F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E; any other letter matches no
    ''' case, so only the final persistence runs. Passing blnFrmShowMsg = True skips the audit
    ''' insert in every case, while the rest of each case behaves the same.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Captured before any case changes the tag, so Print and Execute can put back the mode
            ' that was active when the button was pressed. Only the last character is kept, so a
            ' tag "V" is saved as "V".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            Dim StrMId, StrScr, StrMPT, StrACR As String
            ' HdnPageQryStrVal holds the query-string values by position: 1 is MID, 2 is SCR, 3 is
            ' MPT and 4 is ACR. These are the parameter names each value is given in the redirect
            ' URLs below.
            StrMId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Most cases share one pattern: audit unless blnFrmShowMsg is set, then either hand
            ' off to the add page when the current tag is "V", or set the tag and run the local
            ' handler. View and Print never redirect.
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The fourth argument is position 1 of the hidden value, the same value
                        ' held in StrMId. The date is today's date formatted with
                        ' Global_asax.DateFormat, and the last argument labels the action, here
                        ' "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' "V" is view mode; in that mode the action is not processed on this page but
                    ' passed on to the page named by StrAddPageName.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The letter is stored in session under a key scoped to the screen value,
                        ' so with StrScr = "S1" the key is "S1CALLED" and the value is "F".
                        Session.Add(StrScr & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before persisting, so the saved columns carry the new
                        ' action letter rather than "V".
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Passing False to Response.Redirect does not end the response, so
                            ' execution continues past the Select to the persistence calls at the
                            ' end. Child pages add CHILD=YES to the query string.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm pass True as the third argument to FnChangeColValues,
                        ' unlike the other letters; keep that difference when editing either case.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects: it always sets the tag to "V" and reopens the main page
                ' through ProcMainPgOpenAction.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete, Add, Modify, Approval, Reject, History, GetDraft, GetUnauthorised and
                ' Execute repeat the Draft pattern, each with its own letter, audit label and
                ' local handler.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' Add hands "N" to the add page in view mode; otherwise ProcAddAction runs with
                ' the tag set to "N".
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                ' For example, with the tag "V" and Action "M", Session(StrScr & "CALLED") becomes
                ' "M" and the tag becomes "M". Both stores are then written and the browser is
                ' sent to StrAddPageName with ACR, MID, SCR, MPT and SCRTYP. Outside view mode,
                ' ProcEditAction runs instead.
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel differs from every other case: child pages never redirect, and both Exit
                ' Function paths skip the persistence calls at the end of the function.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' On a non-child page in view mode, the tag becomes "Z", state is saved and
                    ' the redirect is issued, then Exit Function returns at once.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' For a child page in view mode, the tag is already "Z" and saved at this
                        ' point, and control drops to the child branch below instead of
                        ' redirecting.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' Every child page, whether or not it was in view mode, runs ProcBtnUp, marks
                    ' Session("BtnTriggered") as "BtnUp" and returns without the final
                    ' persistence.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page outside view mode reaches this branch and cancels
                        ' locally through ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                ' Confirm follows the standard pattern under "C", and like Draft it passes True to
                ' FnChangeColValues on the local branch.
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval follows the standard pattern under "A", with ProcApprovalAction as the
                ' local handler.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                ' Reject follows the standard pattern under "R", with ProcRejectAction as the
                ' local handler.
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear redirects like the others in view mode. Outside view mode it leaves the
                ' tag unchanged and only calls ProcClearAction, so the final persistence saves
                ' whatever tag was already set.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If
                ' Print never redirects, and the tag is "P" only while ProcPrintAction runs.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If

                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the letter captured at the start, so after printing from modify
                    ' mode ("M") the tag is "M" again before the final persistence.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                ' History follows the standard pattern under "H", with ProcGetHistoryAction as the
                ' local handler.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                ' GetDraft follows the standard pattern under "G", with ProcGetDraftAction as the
                ' local handler.
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised follows the standard pattern under "U", with ProcGetUnauthorised
                ' as the local handler.
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                ' Execute redirects like the others in view mode. Outside it, as with Print, the
                ' tag is "E" only while ProcExecuteAction runs.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMId & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Puts back the letter saved in ViewState("PreTBAction"), so the persisted
                        ' tag is the mode from before Execute, not "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

            End Select

            ' Runs after every case except the two Cancel exits, including after the non-ending
            ' redirects above, so session and storage reflect whatever tag each case left. Storage
            ' is written before the session, the same order used inside each redirect branch.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try

    End Function

End Class   
