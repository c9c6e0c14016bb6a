' Dispatches a one-letter toolbar action for the page by writing an audit entry and then either
' handing the request to the add page or running the matching Proc handler in place. The page's
' current mode lives in the "evOprtnTag" column value, which is read through FnRtnColValue and
' changed through FnChangeColValues. Its last letter is saved in ViewState before anything
' changes, so Print and Execute can put it back afterwards. When the mode is "V", most actions
' save the entity and dataset fields, mark the action in Session under the screen ID, and redirect
' to StrAddPageName using the query values kept in HdnPageQryStrVal.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Security
Imports System.Security.Principal
Imports System.Web.Configuration.WebConfigurationManager
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlTextWriter
Imports System.Web.UI.WebControls.WebControl
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Math
Imports System.String

Imports Microsoft.VisualBasic
Imports TTRegEx.FormValidations
Imports TTUserInfo.FetchUserInfo
Imports TTConversions.Conversions
Imports OWC
Imports BTlimit.BTLimit
Imports Global_asax
Imports TTDBCommon.DBCommon
Imports TTDBCommon
Imports TTImgUpLoad.ImageUpload
Imports TTAuditTrail.FRWAudit
Imports TTSystemMgnt.SysMgntClass
Imports TTException.ExptnClass
Imports OM_INTACCTS
Imports DAL_INTACCTS
Imports System.Xml.Serialization
Imports System.Security.AccessControl
Imports System.ServiceModel
Imports System.Diagnostics.Eventing.Reader
Imports System.Web.Script.Serialization
Imports TTMessage.Message
Imports TTLabel.Label

Partial Public Class UL_SARPERREG_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is the toolbar letter that picks a Case branch. Passing blnFrmShowMsg as True runs
    ''' the same branch but writes no audit row, because every audit call below is guarded by
    ''' blnFrmShowMsg = False.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Captured before any branch changes the tag, so it holds the mode as it was on entry.
            ' For example, if the tag is "V", PreTBAction becomes "V"; Print then sets "P",
            ' prints, and restores "V" from here.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            Dim strMId As String
            Dim strScrId As String
            Dim strScrMPt As String
            Dim strAcr As String
            ' Pieces 1 to 4 of the hidden query-string value are carried into every redirect as
            ' MID, SCR, MPT and ACR. Piece 1 is also the screen value passed to each audit call.
            strMId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strScrMPt = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' A letter that matches no Case does nothing in the Select and only reaches the two
            ' storage calls after it.
            Select Case Action
                ' Most branches from here on follow one shape: audit the action, then either
                ' redirect from view mode or change the tag and call the handler on this page.
                Case "F"
                    ' The audit call records the session's unique ID, the user ID, the screen
                    ' value and today's date formatted with Global_asax.DateFormat, followed by an
                    ' action label.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    ' Only view mode ("V") leaves the page. In any other mode the draft is
                    ' processed right here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen ID followed by "CALLED", so each screen ID has its
                        ' own marker. Session.Add overwrites an existing item with the same key.
                        ' For example, with screen ID "S1" and Action "F", Session("S1CALLED")
                        ' becomes "F".
                        Session.Add(strScrId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before the fields are stored, so the stored state
                        ' already carries the new action letter when the add page reads it.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages add CHILD=YES to the query string. Otherwise the URL is
                        ' identical.
                        If IsChildPage = True Then
                            ' Redirecting with endResponse False does not end the request, so
                            ' execution continues past End Select and runs the storage calls
                            ' again.
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no mode check: it always switches the tag to "V" and reopens the main
                ' page on this request.
                Case "V"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action)
                    ' The tag is set to "V" before ProcMainPgOpenAction runs.
                    ProcMainPgOpenAction()
                ' Delete in view mode hands over to the add page. Otherwise ProcDeleteAction runs
                ' in place with the tag set to "D".
                Case "D"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' Add uses the same pattern, with ProcAddAction handling the in-place case.
                Case "N"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                ' Modify uses the same pattern, with ProcEditAction handling the in-place case.
                Case "M"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel differs from the other branches because it depends on both the mode and
                ' IsChildPage, and two of its paths use Exit Function, which skips the storage
                ' calls after the Select.
                Case "Z"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Only a non-child page redirects from view mode. A child page stays on
                        ' this request.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' A child page that reaches this point, in any mode, runs ProcBtnUp instead of
                    ' ProcCancelAction. If it was not in view mode, its tag is left unchanged.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        ' The flag is set after ProcBtnUp returns, and the function then exits
                        ' without the trailing storage calls.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If
                    ' Only a non-child page that is not in view mode gets here: its tag is set to
                    ' "Z" and ProcCancelAction runs.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcCancelAction()
                ' In view mode, Confirm redirects like the others. Otherwise the tag is changed
                ' with the True argument and ProcConfirmAction runs.
                Case "C"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the shared pattern, with ProcApprovalAction handling the
                ' in-place case.
                Case "A"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                ' Reject follows the shared pattern, with ProcRejectAction handling the in-place
                ' case.
                Case "R"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear changes the tag only on the redirect path.
                Case "L"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' The tag is not changed here, so ProcClearAction runs while the page
                        ' keeps its current mode.
                        ProcClearAction()
                    End If
                ' Print never redirects and has no mode check. It switches the tag to "P" only for
                ' the duration of ProcPrintAction.
                Case "P"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                ' History follows the shared pattern, with ProcGetHistoryAction handling the
                ' in-place case.
                Case "H"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                ' Get Draft follows the shared pattern, with ProcGetDraftAction handling the
                ' in-place case.
                Case "G"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' Get Unauthorised follows the shared pattern, with ProcGetUnauthorised handling
                ' the in-place case.
                Case "U"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute redirects from view mode. Otherwise it behaves like Print: it sets the
                ' tag to "E" only while ProcExecuteAction runs.
                Case "E"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" & strAcr & "&MID=" & strMId & "&SCR=" & strScrId & "&MPT=" & strScrMPt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' The restore happens only on the in-place path. After a redirect the tag
                        ' stays "E".
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function

End Class
