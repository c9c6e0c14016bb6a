Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports TTSess
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTD.DALBase

Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

#End Region

    ''' <summary>
    ''' Fills ColnEntVar with 24 slots, indexes 0 to 23. Each slot is a Collection that holds a
    ''' value under the key "INNERTEXT" and the variable's name under the key "NAME", so either can
    ''' be looked up by key. Values come from the session, from the hidden page value, from the
    ''' session id, or are fixed literals. Slots 7, 8, 18, 19 and 21 to 23 start empty.
    ''' GetEntColFrmStorage calls this when no stored copy exists for the current screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            'Mid,scrid,MenuPath,accessrights
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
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
            ' Slots 4, 5 and 14 read positions 1, 2 and 4 of the pipe-separated HdnPageQryStrVal.
            ' ProcBtnUp writes that value in the order MId|ScrId|MenuPath|AccessRights, so
            ' HdnPageQryStrVal must already be filled before this runs.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection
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
            ' Unlike the other slots, this value is the ASP.NET session identifier itself, so it
            ' is the same for every request in one session.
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
        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact. Every Try
            ' block in this class uses the same pattern, so errors reach the caller unchanged.
            Throw
        End Try
    End Sub

#Region "Button Action Specific Functions"
    ''' <summary>
    ''' Asks ObjOmMgr.FnGetUpMenuDetl for a menu row for the current menu id, user and job role. It
    ''' turns that row's link into a URL and registers a startup script that hands the URL to the
    ''' client-side FnLinkUp. When no table or no row comes back, nothing is registered and the page
    ''' stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMnu As New DataSet
            Dim drwMenu As DataRow
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it differs between calls made at different moments. The second argument is the
            ' current menu id from position 1.
            dsMnu = ObjOmMgr.FnGetUpMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMnu.Tables.Count > 0 AndAlso dsMnu.Tables(0).Rows.Count > 0 Then
                drwMenu = dsMnu.Tables(0).Rows(0)
                ' HdnPageQryStrVal is overwritten with the target row's four fields so that
                ' FnRetPageHdnVal can read them by position below. It is then restored from
                ' HdnTempVal, which keeps later code on this page reading the current screen's own
                ' ids.
                Dim HdnTempVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("AccessRights"), "String").Trim
                Dim strLinkUrl As String = FnChkDBNull(drwMenu("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drwMenu("MnuType"), "String").Trim
                Dim strRetUrl As String
                ' A row whose MnuType is "M" uses its link unchanged. Any other type gets ACR,
                ' MID, SCR and MPT appended from positions 4, 1, 2 and 3. For example, MId 10,
                ' ScrId 20, MenuPath Main and AccessRights 1111 give
                ' link?ACR=1111&MID=10&SCR=20&MPT=Main.
                If strMnuType = "M" Then
                    strRetUrl = strLinkUrl
                Else
                    strRetUrl = strLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = HdnTempVal
                drwMenu = Nothing
                ' The script only calls FnLinkUp, so the navigation happens only if the page's
                ' client script defines that function.
                Dim strStScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strRetUrl & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strStScript)
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same steps as ProcBtnUp, but the row comes from FnGetTopMenuDetl. The script is
    ''' registered under "CloseMenu", so it does not collide with an "UpMenu" registration made in
    ''' the same request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsTopMnu As New DataSet
            dsTopMnu = ObjOmMgr.FnGetTopMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsTopMnu.Tables.Count > 0 AndAlso dsTopMnu.Tables(0).Rows.Count > 0 Then
                Dim drwMenu As DataRow
                drwMenu = dsTopMnu.Tables(0).Rows(0)
                Dim HdnTempVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("AccessRights"), "String").Trim
                Dim strLinkUrl As String = FnChkDBNull(drwMenu("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drwMenu("MnuType"), "String").Trim
                Dim strRetUrl As String
                If strMnuType = "M" Then
                    strRetUrl = strLinkUrl
                Else
                    strRetUrl = strLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = HdnTempVal
                drwMenu = Nothing
                Dim strStScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strRetUrl & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strStScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves ColnEntVar in the session under the screen id (position 2) followed by "EntColl". Each
    ''' screen therefore has its own slot, and two screens used in one session do not share it. Both
    ''' branches end with the array stored under that key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strStorageId & "EntColl") Is Nothing Then
                Session.Add(strStorageId & "EntColl", ColnEntVar)
            Else
                Session(strStorageId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the array back from the same per-screen key used by AsgnEntColintoStorage. When
    ''' nothing has been stored yet, it builds a fresh array with procInitEntVar, so ColnEntVar is
    ''' filled after either branch.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(strStorageId & "EntColl") Is Nothing) Then
                ' The cast expects the Collection array written by AsgnEntColintoStorage. Any
                ' other type under this key raises an InvalidCastException, which the Catch
                ' rethrows.
                ColnEntVar = CType(Session(strStorageId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds in the session under the screen id followed by "Dsflds", using the same
    ''' per-screen key scheme as EntColl.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strStorageId & "Dsflds") Is Nothing Then
                Session.Add(strStorageId & "Dsflds", dsFlds)
            Else
                Session(strStorageId & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Reads dsFlds back from the per-screen "Dsflds" key. Unlike GetEntColFrmStorage there is no
    ''' fallback: when the key is empty, dsFlds keeps whatever it already held. Callers such as
    ''' ProcPrintAction therefore depend on AsgnDsfldsintoSession having run earlier in the session.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(strStorageId & "Dsflds") Is Nothing) Then
                dsFlds = CType(Session(strStorageId & "Dsflds"), DataSet)
            End If

        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Refreshes per-request values. It picks the display language, writes the session business
    ''' date and the server date into the status areas, calls FnRecModifyStatus(False), and reads
    ''' the screen type from the query string.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language stored in the session takes precedence. The branch default
            ' language is used only when no browser language was stored.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = CType(Session("evUsrBrwLang"), String)
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date is the web server's calendar date, which can differ from the business date
            ' shown in tdBusDt.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType is Nothing when the request has no SCRTYP parameter.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the menu id and screen id from HdnPageQryStrVal into their own hidden fields and
    ''' shows the menu path from position 3. It then fills the header with bank, branch, company and
    ''' product, plus the user id followed by the job role in brackets, such as "U01[CLERK]".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = CType(Session("evUsrId") & "[" & Session("evJobRole") & "]", String)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Button Action Functions"
    ''' <summary>
    ''' All action handlers below compare the Fn call's result with "-1". Any other value sends the
    ''' ToolTxt text to FnShowMsgPage with False. On "-1" the handler reloads the form from the
    ''' dataset, prefixes ToolTxt and "#" onto HdnDynTlBrChange, and shows a fixed message code with
    ''' True. This one passes "F" and sets both clear flags.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnSaveValues()
            If objMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Prepending keeps earlier entries. Starting from V, actions with ToolTxt A and
                ' then B leave "B#A#V".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' ViewState keeps these flags across postbacks. Setting both to True marks key and
                ' non-key fields for clearing.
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
    ''' Loads through FnGetHistoryValues. On "-1" it keeps the fields by setting both clear flags to
    ''' False, calls FnShowNonKeyFlds(False, True), enables the buttons and moves focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objMasVal1 As Object
            objMasVal1 = FnGetHistoryValues()
            If objMasVal1 <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' Follows the same steps as the history load, but passes True as the first FnShowNonKeyFlds
    ''' argument and leaves focus where it is.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnGetDraftValues()
            If objMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' Loads through FnGetUnauthorised and keeps the fields, like the other load handlers. It is
    ''' the only load handler here that also disables the key and sub-key controls while enabling
    ''' the buttons.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objMasVal1 As Object
            objMasVal1 = FnGetUnauthorised()
            If objMasVal1 <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' Approval, reject, confirm and draft all call the same FnSaveValues. They differ only in the
    ''' message code shown on "-1": "AP" here, "R" and "CN" in the next two handlers, "F" for draft.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnSaveValues()
            If objMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' Follows the same steps as ProcApprovalAction, with message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnSaveValues()
            If objMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' Follows the same steps as ProcApprovalAction, with message code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim ObjMasVal As Object
            ObjMasVal = FnSaveValues()
            If ObjMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' On "-1" this handler only sets HdnErrMsgTxt and shows code "E". It does not reload from the
    ''' dataset, change HdnDynTlBrChange or set the clear flags.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnExecuteValues()
            If objMasVal <> "-1" Then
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
    ''' On "-1" it generates a report from the URL column of the first TBLCONTROLDEF row in dsFlds,
    ''' then focuses the first control.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim objMasval As Object
            objMasval = FnPrintValues()
            If objMasval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim drwFields As DataRow
                ' dsFlds must hold a TBLCONTROLDEF table with at least one row. A missing table
                ' gives a NullReferenceException, and an empty table gives an
                ' IndexOutOfRangeException.
                drwFields = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drwFields.Item("URL"))
                drwFields = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Deletes through FnDeleteValues. On "-1" it reloads, records ToolTxt in HdnDynTlBrChange and
    ''' shows code "D". Unlike the save handlers, it leaves the ViewState clear flags unchanged.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim objMasVal As Object
            objMasVal = FnDeleteValues()
            If objMasVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try

    End Sub
#End Region

End Class
