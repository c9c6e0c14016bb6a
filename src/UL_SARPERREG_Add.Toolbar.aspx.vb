' Dispatches a single-letter toolbar action for a page that keeps its current mode in the
' evOprtnTag column value. Each action may first write a screen audit entry. When the current mode
' is V, the action is handed to the add page by redirect. Otherwise the mode is switched and the
' matching Proc handler on this page runs. The four values in HdnPageQryStrVal are read once and
' rebuilt into every redirect URL, and the previous mode is kept in ViewState so that print and
' execute can restore it. Unless a branch exits early, column values and dataset fields are
' persisted to storage and session after the dispatch.
#Region "Imports"

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.UI.HtmlControls
Imports TPClsCommon
Imports TPCls_FormOpr
Imports TPBaseClass
Imports TBWebException
Imports OM
Imports System.Xml.XPath
Imports System.Web.Script.Services
Imports System.Math
Imports CrystalDecisions.Web
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security.Cryptography
Imports TTUtils
Imports System.Data.SqlClient
Imports CrystalDecisions

#End Region
Partial Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Action is matched against the letters below. Any other letter matches no case but still
    ''' reaches the two persistence calls at the end. Passing True for blnFrmShowMsg suppresses the
    ''' audit entry in every case; the default False logs each action.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If Not blnFrmShowMsg = True And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' This runs before any branch changes evOprtnTag. Right(...,1) keeps only the last
            ' character of the tag, so a tag of M stores M. Cases P and E read this value back to
            ' restore the mode once their handler has run.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Positions 1 to 4 of the hidden field are read by FnRetPageHdnVal. The same four
            ' values go back out as MID, SCR, MPT and ACR in every redirect URL, and strSCR also
            ' prefixes the session key that records which action caused a redirect.
            Dim strMID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strSCR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            Select Case Action
                Case "F"
                    If Not blnFrmShowMsg = True Then
                        ' Every case opens with this same audit call, and only the label changes,
                        ' here Draft. The fourth argument is hidden-field position 1, the same
                        ' value as strMID, and the date is today's date formatted with
                        ' Global_asax.DateFormat.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' This V test splits most cases into two paths. In V mode the action is
                    ' recorded in session and handed to the add page by redirect; in any other
                    ' mode it is handled on this page. For an SCR value of ABC, the session key
                    ' written here is ABCCALLED with the value F.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "F")
                        ' The tag is changed before the two persistence calls, so the stored
                        ' values already carry the new action letter when the redirect is issued.
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Redirect with False does not end the response, so execution
                            ' continues past End Select and runs the persistence calls at the end
                            ' a second time. The child variant differs only by the extra CHILD=YES
                            ' parameter.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' Only F and C pass True as the third argument to FnChangeColValues on
                        ' their local path. All other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' V is the only case with no redirect branch. It always switches the mode to V and
                ' opens the main page through ProcMainPgOpenAction, with the audit label View.
                Case "V"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete follows the same redirect-or-handle split as F. It records D in session
                ' when redirecting and runs ProcDeleteAction locally.
                Case "D"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' Add follows the same split. It records N when redirecting and runs ProcAddAction
                ' locally.
                Case "N"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If


                ' Modify follows the same split. It records M when redirecting and runs
                ' ProcEditAction locally.
                Case "M"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel departs from the common pattern. From V mode, a non-child page redirects
                ' and returns at once, which skips the final persistence calls. A child page in V
                ' mode stores the Z tag and persists, then falls through to the child branch below
                ' instead of redirecting.
                Case "Z"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' Every child page, whether or not it came from V, runs ProcBtnUp, sets
                    ' BtnTriggered to BtnUp and exits before the final persistence. On a child
                    ' page outside V mode, evOprtnTag is left as it was.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page outside V mode reaches this point: the tag becomes
                        ' Z and ProcCancelAction runs.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                ' Confirm follows the common split. Like F, it passes True to FnChangeColValues
                ' before ProcConfirmAction.
                Case "C"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the common split, recording A when redirecting and running
                ' ProcApprovalAction locally.
                Case "A"

                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                ' Reject follows the common split, recording R when redirecting and running
                ' ProcRejectAction locally.
                Case "R"

                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear records L and sets the tag only on the redirect path.
                Case "L"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' Unlike every other local path, Clear does not change evOprtnTag before
                        ' its handler, so the page keeps its current mode after clearing.
                        ProcClearAction()
                    End If
                ' Print never redirects, even from V mode.
                Case "P"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is P only while ProcPrintAction runs and is then restored from
                    ' PreTBAction. For example, a page in M mode is back in M after printing, and
                    ' the final persistence stores M.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                ' History follows the common split, recording H when redirecting and running
                ' ProcGetHistoryAction locally.
                Case "H"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                ' GetDraft follows the common split, recording G when redirecting and running
                ' ProcGetDraftAction locally.
                Case "G"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' GetUnauthorised follows the common split, recording U when redirecting and
                ' running ProcGetUnauthorised locally.
                Case "U"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute follows the common split, recording E when redirecting.
                Case "E"
                    If Not blnFrmShowMsg = True Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Execute restores the previous mode as print does, but only on this local
                        ' path. On the redirect branch the tag stays E.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' Every case reaches these two calls except the early exits in Z, including cases that
            ' have already issued a non-ending redirect. The stored column values and session
            ' fields therefore reflect the tag as it stands after dispatch.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' Throw with no argument rethrows the original exception with its stack trace intact.
            ' Nothing is logged or undone here, so a failure partway through can leave the tag
            ' changed or the audit entry already written.
            Throw
        End Try
    End Function
    
   
End Class
