' Routes a toolbar action code to the page's handler for that operation and keeps the operation
' tag evOprtnTag in step with it. Each recognised action first writes a screen audit entry, unless
' the caller asks for the audit to be skipped. For most actions, when the current tag is "V", the
' code does not run the handler here. It records the requested code in session, saves the entity
' columns and dataset fields, and redirects to the add page. Outside that mode the tag is set and
' the matching Proc routine runs on this request. The entity columns and dataset fields are saved
' again at the end, unless the function exits early.
Imports System
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Web.Mail.SmtpMail
Imports System.Math
Imports System.Web.UI.WebControls.WebControl
Imports System.Security.Cryptography
Imports VB = Microsoft.VisualBasic
Imports System.Net.Mail
Imports System.Web.Services
Imports System.Web.Script.Services
Imports TTHEMEWEBFRW.FRW
Imports TTSHARED
Imports System.Data.SqlClient
Imports TTSEC.TTExceptionMgr
Imports THEMEPROCBSFRW.FRW
Imports System.Web.UI.HtmlControls
Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page
#Region "   FUNCTION FOR TOOLBAR ACTIONS ******"
    ''' <summary>
    ''' Action is a one-letter code. When blnFrmShowMsg is True, every branch skips its audit insert
    ''' but otherwise behaves the same. The function never assigns a return value, so every path,
    ''' including the Exit Function ones, yields Nothing.
    ''' </summary>
    Private Function FnToolbarActions(Action As String, Optional blnFrmShowMsg As Boolean = False) As Object
        Try
            ' Captures the last character of the tag before any branch changes it. Only the "P"
            ' path and the non-view "E" path read it back. For example, if the tag is "M" when
            ' Print is pressed, it becomes "P" while ProcPrintAction runs and then "M" again.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            Dim strMnuId, strScreenId, strModuleMapTag, strActionCode As String
            ' The hidden field holds the page's query values by position. On redirect, positions 1
            ' to 4 are sent as MID, SCR, MPT and ACR. Position 2 also builds the session key that
            ' stores the pending action.
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strModuleMapTag = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strActionCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Fifteen codes are handled: F, V, D, N, M, Z, C, A, R, L, P, H, G, U and E. Any other
            ' code matches no case and only reaches the two storage calls after the Select.
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The audit label names the action ("Draft" here, then "View", "Delete"
                        ' and so on). It is stamped with today's date, formatted by
                        ' Global_asax.DateFormat, and with the user and unique id taken from
                        ' session.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the action is handed to the add page instead of being run here.
                    ' The code is left in session under the screen id plus "CALLED"; for example,
                    ' screen id "S1" with Draft sets Session("S1CALLED") = "F". Session.Add
                    ' overwrites any earlier value under that key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before these saves, so the stored columns carry the
                        ' new action code. Both calls run again after the Select, because the
                        ' redirect below does not end the response.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Passing False to Redirect lets execution continue past the Select to
                            ' the trailing storage calls. Child pages append CHILD=YES, giving a
                            ' URL shaped like
                            ' StrAddPageName?ACR=a&MID=m&SCR=s&MPT=t&SCRTYP=y&CHILD=YES. Parent
                            ' pages send the same query without it.
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft, like Confirm below, passes True as a third argument to
                        ' FnChangeColValues. Every other branch uses the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no redirect branch. Whatever the current tag is, it sets the tag to "V"
                ' and reopens the main page through ProcMainPgOpenAction.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Delete, Add, Modify, Approval, Reject, History, GetDraft and GetUnauthorised
                    ' all follow one shape. In view mode they record the code in session, save and
                    ' redirect. Otherwise they set the tag and call their own Proc routine.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScreenId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScreenId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel is the one action that can return before the trailing storage calls. On a
                ' child page it moves up a level through ProcBtnUp instead of running
                ' ProcCancelAction.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' The view-mode steps here match the other actions, but only a parent page
                    ' redirects. A child page in view mode keeps the tag "Z" and the saved fields,
                    ' then falls through to the child check below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                            ' Exiting skips the storage calls after the Select. Those saves
                            ' already ran just above, so the redirect still leaves with the
                            ' columns stored.
                            Exit Function
                        End If
                    End If
                    ' Any child page reaches this point, whether or not it was in view mode. It
                    ' runs ProcBtnUp, records "BtnUp" in session, and returns without the final
                    ' storage calls.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If
                    ' Only a parent page whose tag was not "V" gets here. It sets the tag to "Z"
                    ' and cancels on this request.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcCancelAction()
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm sets its tag with the same extra True argument as Draft before
                        ' ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScreenId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other actions, Clear outside view mode never touches the tag.
                        ' ProcClearAction runs under whatever tag the page already had.
                        ProcClearAction()
                    End If
                ' Print has no view-mode redirect. It prints from the current page in every mode.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is set to "P" only for the duration of ProcPrintAction. The next
                    ' line restores the value saved in ViewState at entry, so printing never
                    ' leaves the page in print mode.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' PreTBAction holds one character, so the tag is restored to the last
                    ' character of the tag read at entry.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScreenId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScreenId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute redirects like the others in view mode and keeps the tag "E" for the add
                ' page. Outside view mode it runs on this request and then reverts the tag.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActionCode & "&MID=" & strMnuId & "&SCR=" & strScreenId & "&MPT=" & strModuleMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Restoring the captured tag returns the page to the mode it was in before
                        ' Execute. For example, a page in "M" goes to "E" for ProcExecuteAction
                        ' and back to "M".
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' Runs after every branch that did not exit early, including the redirect branches,
            ' because each Redirect was told not to end the response. Branches that ran a Proc
            ' routine have their changes saved here.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrows the caught exception unchanged, keeping its original stack trace. No
            ' cleanup or tag restore happens on failure, so a tag already changed by a branch
            ' stays changed.
            Throw
        End Try
    End Function

#End Region


End Class
