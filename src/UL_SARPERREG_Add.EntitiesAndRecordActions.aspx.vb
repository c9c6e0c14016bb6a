Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Security.Cryptography
Imports System.Web.mail
Imports System.Data.OleDb
Imports System.Math
Partial Public Class UL_SARPERREG_Add : Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds ColnEntVar as 24 entries, indexes 0 to 23. Each entry is a Collection that holds a
    ''' value under the key "INNERTEXT" and the variable's name under the key "NAME". Values come
    ''' from session keys, from positions 1, 2 and 4 of the pipe-separated hidden query value (menu
    ''' id, screen id and access rights), or are fixed. The operation tag starts as "Z", and the
    ''' record, task, modification and OM entries start empty. Any earlier contents are discarded,
    ''' so calling this on a loaded screen resets its entity state.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ' Session values are read as they stand at this moment; a missing session key leaves
            ' the entry holding Nothing rather than an empty string.
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The starting tag "Z" does not begin with "V", so Page_Load treats a freshly
            ' initialised screen as a non-view screen and builds a new dataset for it.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' The ASP.NET session id is used as the unique id, so the value is the same for every
            ' request in one browser session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch objExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Asks the menu manager for the parent menu entry of the current screen, then registers a
    ''' startup script that calls the client-side FnLinkUp with that entry's link. When the lookup
    ''' returns no table or no rows, nothing is registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim DsMnuDetl As New DataSet
            Dim strLinkScr, strMenuType, strLink, strScript, TempPgQryStrVal As String
            ' The first argument joins screen id, user id and the current time of day; the other
            ' arguments are menu id, user id and job role.
            DsMnuDetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session.Item("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session.Item("evUsrId"), Session("evJobRole"))
            If DsMnuDetl.Tables.Count > 0 AndAlso DsMnuDetl.Tables(0).Rows.Count > 0 Then
                With DsMnuDetl.Tables(0).Rows(0)
                    ' HdnPageQryStrVal is overwritten with the parent's
                    ' MId|ScrId|MenuPath|AccessRights, so FnRetPageHdnVal can read the parent's
                    ' fields at the same positions it uses for this page. The saved copy is put
                    ' back before the With block ends, so this page's own values are unchanged
                    ' afterwards.
                    TempPgQryStrVal = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLink = FnChkDBNull(.Item("link"), "String").Trim
                    strMenuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' A menu type of "M" uses the link as it is. Any other type gets the query
                    ' string that FnInitScrSessions reads. For example, a row with AccessRights
                    ' "RW", MId "12", ScrId "S3" and MenuPath "Loans" gives link +
                    ' "?ACR=RW&MID=12&SCR=S3&MPT=Loans".
                    If strMenuType = "M" Then
                        strLinkScr = strLink
                    Else
                        strLinkScr = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                         "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + _
                         FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                         "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = TempPgQryStrVal
                End With
                strScript = "<SCRIPT language='javascript'>" & "FnLinkUp('" & strLinkScr & "')" & "</SCRIPT>"
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch objExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as ProcBtnUp, but the menu row comes from FnGetTopMenuDetl and the
    ''' script is registered under the key "CloseMenu"; the client call is still FnLinkUp.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsMnuDetl As New DataSet
            Dim strLinkScr, strMenuType, strLink, strScript, TempPgQryStrVal As String
            DsMnuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session.Item("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session.Item("evUsrId"), Session("evJobRole"))
            If DsMnuDetl.Tables.Count > 0 AndAlso DsMnuDetl.Tables(0).Rows.Count > 0 Then
                With DsMnuDetl.Tables(0).Rows(0)
                    TempPgQryStrVal = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLink = FnChkDBNull(.Item("link"), "String").Trim
                    strMenuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If strMenuType = "M" Then
                        strLinkScr = strLink
                    Else
                        strLinkScr = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                         "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + _
                         FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                         "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = TempPgQryStrVal
                End With
                strScript = "<SCRIPT language='javascript'>" & "FnLinkUp('" & strLinkScr & "')" & "</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch objExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores ColnEntVar in session under screen id + "EntColl", so each screen keeps its own
    ''' entity variables across postbacks within one user session. Page_Load calls this at its end
    ''' unless it has exited early.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim SessionToken As String
            SessionToken = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(SessionToken + "EntColl") Is Nothing Then
                Session.Add(SessionToken + "EntColl", ColnEntVar)
            Else
                Session(SessionToken + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from this screen's session slot. When the slot is empty, for example on
    ''' the first visit or after btnHdnErrMsg has cleared it, a fresh set is built with
    ''' procInitEntVar.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim SessionToken As String
            SessionToken = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(SessionToken + "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(SessionToken + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores dsFlds under screen id + "Dsflds", the same key that GetDsfldsFrmSession reads.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim SessionToken As String
            SessionToken = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(SessionToken + "Dsflds") Is Nothing Then
                Session.Add(SessionToken + "Dsflds", dsFlds)
            Else
                Session(SessionToken + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback: when nothing is stored, dsFlds keeps
    ''' whatever it already held.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim SessionToken As String
            SessionToken = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(SessionToken + "Dsflds") Is Nothing Then
                dsFlds = CType(Session(SessionToken + "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Called on every Page_Load after the entity collection is restored. Picks the message
    ''' language (the browser language when the session has one, otherwise the branch default),
    ''' refreshes the business-date and current-date panels, and parks any stale toolbar-change
    ''' marker through FnRecModifyStatus(False). The screen type is read from the SCRTYP query value
    ''' on each request.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Copies menu id and screen id into hidden fields and fills the header labels from the hidden
    ''' query value and the session; called once, on the first load.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves a draft: FnSaveValues sends the entity variables and the dataset to the object
    ''' manager. A status other than "-1" shows the message page keyed by the current toolbar text.
    ''' On "-1" the controls are reloaded from the returned dataset, the toolbar action is prefixed
    ''' to HdnDynTlBrChange in the "action#..." form that FnRecModifyStatus splits, key and non-key
    ''' fields are flagged for clearing, and the "F" message is shown.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnSaveValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Example: with ToolTxt "A" and an empty HdnDynTlBrChange, the field becomes "A#".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fetches history. On "-1" the returned record is shown without clearing fields, non-key
    ''' fields are shown through FnShowNonKeyFlds(False, True), the buttons are enabled and focus
    ''' moves to txtGetIt. Other statuses show the message page.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnGetHistoryValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fetches a draft: like ProcGetHistoryAction, but it calls FnShowNonKeyFlds(True, True) and
    ''' leaves focus where it is.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnGetDraftValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fetches an unauthorised record. On "-1" it also disables the key and sub-key controls, so
    ''' the fetched record's key cannot be edited before the next action.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnGetUnauthorised()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Approval follows ProcDraftAction's flow and differs only in the message code shown on
    ''' success, "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnSaveValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcApprovalAction, with the message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnSaveValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with the message code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnSaveValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Execute: on "-1" the "E" message is shown directly; the controls are not reloaded from the
    ''' dataset and HdnDynTlBrChange is left as it was.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnExecuteValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Print: on "-1" the URL in row 0 of TBLCONTROLDEF is passed to ProcGenerateRpt and focus
    ''' moves to the first control. That table and its row exist after FnInitDataset or when the
    ''' returned dataset carries them; without them the Rows(0) lookup throws.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim strPrintStatus As Object
            strPrintStatus = FnPrintValues()
            If strPrintStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim drDsFlds As DataRow
                drDsFlds = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drDsFlds("URL"))
                drDsFlds = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Delete: on "-1" the controls are reloaded and the "D" message is shown, but no clear flags
    ''' are set in ViewState, unlike the save-based actions.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim strDraftStatus As Object
            strDraftStatus = FnDeleteValues()
            If strDraftStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
End Class
