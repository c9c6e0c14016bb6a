' Handles the page's toolbar by running one action per single-letter code and keeping the current
' operation in the "evOprtnTag" column value. When the page is in view mode ("V"), most actions
' record the chosen code in session under the screen code plus "CALLED", switch the tag, and save
' entity columns and dataset fields. They then redirect to StrAddPageName with the query string
' rebuilt from the hidden field HdnPageQryStrVal. Otherwise the matching Proc handler runs on this
' page. Each action writes an audit row unless the caller passes blnFrmShowMsg, and the save pair
' runs again after the Select.
Imports System
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDataAccess
Imports OM_INTACCTS
Imports WELNONOFRW.FRW.TTDateValidations
Imports WELNONOFRW.FRW.TTCurrency
Imports Microsoft.VisualBasic
Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page
#Region "Toolbar"

#Region "Toolbar Actions - FnToolbarActions"
    ''' <summary>
    ''' Action is the toolbar code (F, V, D, N, M, Z, C, A, R, L, P, H, G, U, E). A code not listed
    ''' matches no Case, so only the closing save at the end runs. Passing blnFrmShowMsg = True
    ''' skips every audit insert but leaves the rest of each branch unchanged.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMDI, strACR, strSCR, strSCRTYP As String
            If blnFrmShowMsg = False And Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves the last character of the current tag before any case changes it. P and E
            ' write this value back after their handler. For example, with tag "V" a print sets
            ' "P", prints, then restores "V".
            ViewState("PreTBAction") = Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1)
            ' The hidden field holds positional parts. Part 1 goes to MID, part 2 to SCR, part 3
            ' to MPT and part 4 to ACR. The SCRTYP key is filled from StrScrType, not from part 3.
            strMDI = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strSCR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strSCRTYP = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case Action
                Case "F"
                    ' The audit row takes part 1 of the hidden field, today's date in
                    ' Global_asax.DateFormat, and a label naming the action, here "Draft".
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Draft")
                    ' In view mode the action moves to the add page instead of running here. The
                    ' code saved under the screen key lets that page know which action was
                    ' requested.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen code from part 2 plus "CALLED", so each screen
                        ' keeps its own pending action. Adding it again replaces the earlier
                        ' value.
                        Session.Add(strSCR & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' Columns and dataset fields are saved before the redirect so the target
                        ' page can rebuild its state from storage and session.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Redirect with endResponse False does not stop this method, so
                            ' control returns, leaves the Select and runs the closing save pair a
                            ' second time.
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        ' Only F and C pass True as the third argument when changing the tag. The
                        ' other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcDraftAction()
                    End If
                ' View has no view-mode check: it always sets the tag to "V" and reopens the main
                ' page through ProcMainPgOpenAction.
                Case "V"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action)
                    Call ProcMainPgOpenAction()
                Case "D"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Delete")
                    ' Delete uses the same view-mode redirect as Draft, with "D" stored under the
                    ' screen key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        ' Outside view mode the tag is set to "D" before ProcDeleteAction runs, so
                        ' the handler sees the delete operation in the tag.
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Add")
                    ' Add follows the same pattern: from view mode it redirects with "N" pending,
                    ' otherwise it runs ProcAddAction here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Modify")
                    ' Modify stores "M" and redirects from view mode. In any other mode
                    ' ProcEditAction runs after the tag becomes "M".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcEditAction()
                    End If
                Case "Z"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Cancel")
                    ' Cancel works differently from the other cases. In view mode a page that is
                    ' not a child redirects and exits at once, skipping the closing save. A child
                    ' page in view mode does not redirect and falls through to the child handling
                    ' below, with the tag already set to "Z".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' In a single-line If the statements after the colon are also conditional,
                        ' so Exit Function runs only when the redirect happens.
                        If IsChildPage = False Then Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False) : Exit Function
                    End If
                    ' On a child page Cancel never reaches ProcCancelAction. It calls ProcBtnUp,
                    ' records "BtnUp" in session and exits, so the closing save pair does not run.
                    If IsChildPage = True Then
                        Call ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a page that is not a child and not in view mode reaches here; it
                        ' sets the tag to "Z" and cancels.
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcCancelAction()
                    End If
                Case "C"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Confirm")
                    ' Confirm redirects from view mode with "C" pending. Otherwise it changes the
                    ' tag with the extra True argument, as Draft does, before ProcConfirmAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Approval")
                    ' Approval and Reject below share the same shape: view mode redirects with the
                    ' code stored, any other mode sets the tag and calls the handler.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Reject")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcRejectAction()
                    End If
                Case "L"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Clear")
                    ' Clear redirects from view mode like the other cases.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        ' Outside view mode Clear does not change the tag, so ProcClearAction runs
                        ' with the previous operation still in evOprtnTag.
                        Call ProcClearAction()
                    End If
                ' Print has no view-mode redirect. It sets the tag to "P" only for the length of
                ' ProcPrintAction, then puts back the value saved in ViewState at the start.
                Case "P"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Print")
                    FnChangeColValues("evOprtnTag", Action)
                    Call ProcPrintAction()
                    ' Restoring the tag keeps printing from changing the page's mode. Without it
                    ' the page would stay tagged "P" after the print.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                Case "H"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "History")
                    ' History stores "H" and redirects from view mode. Otherwise it calls
                    ' ProcGetHistoryAction with the tag set to "H".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetHistoryAction()
                    End If
                Case "G"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "GetDraft")
                    ' Get Draft follows the same view-mode redirect pattern with "G" pending.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetDraftAction()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    ' Get Unauthorised stores "U" and redirects from view mode. Otherwise it runs
                    ' ProcGetUnauthorised.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetUnauthorised()
                    End If
                Case "E"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(DateAndTime.Now.Date, Global_asax.DateFormat), "Execute")
                    ' Execute redirects from view mode like the other cases.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "&CHILD=YES" & "", False)
                        Else
                            Response.Redirect("" & StrAddPageName & "?ACR=" & strACR & "&MID=" & strMDI & "&SCR=" & strSCR & "&MPT=" & strSCRTYP & "&SCRTYP=" & StrScrType & "" & "", False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcExecuteAction()
                        ' Outside view mode Execute restores the earlier tag after it runs, like
                        ' Print. From view mode the tag stays "E" through the redirect.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select
            ' Every path that leaves the Select normally saves columns and dataset fields here,
            ' including the redirect paths, which have already saved once. Only the two Cancel
            ' exits skip this.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrowing with a bare Throw passes the original exception and stack trace to the
            ' caller unchanged.
            Throw
        End Try
    End Function
#End Region

#End Region
End Class
