#Region "Namespace"

Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports TTDateWeb.DateWeb
Imports System.Web.UI.StateManager
Imports System.Web.HttpApplication
Imports System.Web.HttpSessionState
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.EventArgs
Imports System.Resources
Imports WELNONOFRW.FRW

'Imported all the requried namespaces for this file
#End Region

Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Opens the shared address dialog for the residence address and stores what it returns in
    ''' HDNHdnResAdd. The current hidden value first goes through FnChangeAttrib, and the read flag
    ''' is set before the script is built, because the script reads both fields in the browser when
    ''' the page loads after this postback.
    ''' </summary>
    Private Sub ADDBoResAdd_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDBoResAdd.ServerClick
        Try
            'If the user clicks on the address button then the modal address screen is opened
            'and datablock is read hence HdnHdnResAddRead is set to Y
            HDNHdnResAdd.Value = FnChangeAttrib(HDNHdnResAdd.Value)
            ' For the V, U and H toolbar actions the read flag becomes "Y". For any other action
            ' the flag keeps whatever value it already held, since this handler only ever sets it
            ' to "Y".
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHdnResAddRead.Value = "Y"
            End If
            Dim strScript As String
            ' The dialog gets an object carrying the read flag as strtag and the current address
            ' as str. When the dialog closes, its returned str overwrites HDNHdnResAdd and focus
            ' goes back to the address button, so the new address is only posted on the next round
            ' trip.
            strScript = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHdnResAddRead').value; " _
                + "argobject.str=document.getElementById('HDNHdnResAdd').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, " _
                + "'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" _
                + "document.getElementById('HDNHdnResAdd').value=objAdd.str;document.getElementById('ADDBoResAdd').focus();</script>"
            ' The business-address handler registers its script under the same "Address" key.
            ' ASP.NET keeps only the first script registered for a key within one request.
            RegisterStartupScript("Address", strScript)

        Catch ex As Exception
            'Load the exception into TTExceptionHandler
            TTErrorHandler.ExceptionManager.Publish(ex)
            ' strlang is filled by ProcRefreshSessions, so an exception raised before that runs
            ' builds the message with whatever strlang holds at that moment. The redirect then
            ' ends the request on the error page.
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the page's entity variables as an array of Collections. Each collection pairs a value
    ''' under the key "INNERTEXT" with its variable name under the key "NAME". Most values come from
    ''' session keys set at login. Menu id, screen id and access rights come from the hidden page
    ''' value. Entries with an empty string are filled in later by other code.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim with an upper bound of 23 gives 24 slots, 0 through 23, and each slot is
            ' assigned below. Adding an entry means raising this bound as well.
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)

            ColnEntVar(4) = New Collection
            ' HdnPageQryStrVal holds pipe-separated fields. FnRetPageHdnVal picks them by
            ' position: 1 is the menu id, 2 the screen id, 3 the menu path and 4 the access
            ' rights. This is the same order ProcBtnUp writes them in.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)

            ColnEntVar(6) = New Collection
            ' The operation tag starts as "Z". Page_Load and the toolbar code treat "Z" as the
            ' idle state.
            ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)

            ColnEntVar(17) = New Collection
            ' The session id stands in as the unique id, the same value Page_Load stores in
            ' Session("UNQID").
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)

        Catch ex As Exception
            ' Rethrows the exception unchanged, so the calling event handler's catch block
            ' publishes it and redirects to the error page.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Finds the parent menu entry for this screen and sends the browser there. The data access
    ''' call gets a key built from screen id, user id and time of day, plus the menu id, user and
    ''' job role. Only the first returned row is used.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim DsCloseMenu As New DataSet
            Dim strLinkToNav As String
            DsCloseMenu = ObjOmMgr.FnGetUpMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)) + (Session("evUsrId")) + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' When no table or no row comes back, no script is registered and the browser stays on
            ' the current page.
            If DsCloseMenu.Tables.Count > 0 AndAlso DsCloseMenu.Tables(0).Rows.Count > 0 Then
                Dim DRCloseMenu As DataRow = DsCloseMenu.Tables(0).Rows(0)
                Dim strtmpPgHdn As String
                Dim strUpNav As String
                Dim strUpMnuTyp As String
                Dim strscript As String
                ' The page's own hidden value is saved first. The parent's fields are then written
                ' into HdnPageQryStrVal in the same pipe order, so FnRetPageHdnVal can pick them
                ' out by position when the URL is built.
                strtmpPgHdn = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DRCloseMenu("MId"), "String").ToString.Trim + "|"

                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("ScrId"), "String").ToString.Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("MenuPath"), "String").ToString.Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("AccessRights"), "String").ToString.Trim
                strLinkToNav = FnChkDBNull(DRCloseMenu("link"), "String").ToString.Trim
                strUpMnuTyp = FnChkDBNull(DRCloseMenu("MnuType"), "String").ToString.Trim
                If strUpMnuTyp = "M" Then
                    strUpNav = strLinkToNav
                Else
                    ' Example: a link of /P.aspx with AccessRights RW, MId 10, ScrId S5 and
                    ' MenuPath A>B gives /P.aspx?ACR=RW&MID=10&SCR=S5&MPT=A>B. When MnuType is
                    ' "M", the link is used as it stands.
                    strUpNav = strLinkToNav + ("?ACR=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 4))) + ("&MID=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 1))) + ("&SCR=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2))) + ("&MPT=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)))
                End If
                ' Restoring the saved value matters here. Without it, the remaining page code and
                ' the session keys built from position 2 would refer to the parent screen's ids
                ' instead of this screen's.
                HdnPageQryStrVal.Value = strtmpPgHdn

                DRCloseMenu = Nothing
                ' The navigation itself happens in the browser, through FnLinkUp, when the page
                ' renders.
                strscript = "<SCRIPT language='javascript'>FnLinkUp('" + strUpNav + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as ProcBtnUp, with two differences: the menu entry comes from
    ''' FnGetTopMenuDetl, and the script is registered under the "CloseMenu" key.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsCloseMenu As New DataSet
            Dim strLinkToNav As String
            DsCloseMenu = ObjOmMgr.FnGetTopMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)) + (Session("evUsrId")) + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsCloseMenu.Tables.Count > 0 AndAlso DsCloseMenu.Tables(0).Rows.Count > 0 Then
                Dim DRCloseMenu As DataRow = DsCloseMenu.Tables(0).Rows(0)
                Dim strtmpPgHdn As String
                Dim strUpNav As String
                Dim strUpMnuTyp As String
                Dim strscript As String
                strtmpPgHdn = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DRCloseMenu("MId"), "String").ToString.Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("ScrId"), "String").ToString.Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("MenuPath"), "String").ToString.Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRCloseMenu("AccessRights"), "String").ToString.Trim
                strLinkToNav = FnChkDBNull(DRCloseMenu("link"), "String").ToString.Trim
                strUpMnuTyp = FnChkDBNull(DRCloseMenu("MnuType"), "String").ToString.Trim
                If strUpMnuTyp = "M" Then
                    strUpNav = strLinkToNav
                Else
                    strUpNav = strLinkToNav + ("?ACR=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 4))) + ("&MID=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 1))) + ("&SCR=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2))) + ("&MPT=") + ((FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)))
                End If
                HdnPageQryStrVal.Value = strtmpPgHdn

                DRCloseMenu = Nothing
                strscript = "<SCRIPT language='javascript'>FnLinkUp('" + strUpNav + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores the entity array in the session under the screen id plus "EntColl"; for example,
    ''' screen S5 uses "S5EntColl". Keying by screen keeps different screens from overwriting each
    ''' other's entries. Both branches leave the same value stored.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strPageID As String
            strPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strPageID + "EntColl") Is Nothing Then
                Session.Add(strPageID + "EntColl", ColnEntVar)
            Else
                Session(strPageID + "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the entity array from the screen's session key. When nothing is stored, it builds a
    ''' fresh array with procInitEntVar, so ColnEntVar always has a value after this call.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strPageID As String
            strPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strPageID + "EntColl") IsNot Nothing Then
                ColnEntVar = CType(Session(strPageID + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", using the same per-screen keying as the
    ''' entity array.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strPageID As String
            strPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strPageID + "Dsflds") Is Nothing Then
                Session.Add(strPageID + "Dsflds", dsFlds)
            Else
                Session(strPageID + "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback. When nothing is stored, dsFlds keeps its
    ''' current value.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strPageID As String
            strPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strPageID + "Dsflds") IsNot Nothing Then
                dsFlds = CType(Session(strPageID + "Dsflds"), DataSet)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes per-request values that are kept in fields and not in ViewState. The language
    ''' comes from the user's browser language when that session value is present, and otherwise
    ''' from the branch default.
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

            ' StrScrType is read on every request from the SCRTYP query parameter.
            ' btnHdnErrMsg_ServerClick compares it with "V".
            StrScrType = Request.QueryString("SCRTYP")

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header area from the hidden page value and the login session values. For example,
    ''' a bank name of X with branch Y shows as "X-Y", and user U with job role R shows as "U[R]".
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
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the draft through FnSaveValues, which returns "-1" when the save succeeds. Any other
    ''' result shows the message for the current toolbar action and leaves the screen as it is.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                ' The current action is put in front of the earlier history, so "D" on top of "Z"
                ' gives "D#Z".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both clear flags are set so that key and non-key fields are emptied after a
                ' successful save. The "F" message then reports the result.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads a history record. On success the fields stay filled, with no clear flags, and the
    ''' non-key fields are shown with the arguments (False, True). Buttons are enabled and focus
    ''' goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnGetHistoryValues()
            If (strErrMsg <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Follows the same steps as ProcGetHistoryAction, except that the non-key fields are shown
    ''' with (True, True) and focus is not moved.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnGetDraftValues()
            If (strErrMsg <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' An unauthorised record is loaded for review. Key and sub-key controls are disabled after
    ''' loading, so the record's identifying fields cannot be changed here.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            'loads the details from the database to the fields from unauthorised table
            Dim strErrMsg As Object
            strErrMsg = FnGetUnauthorised()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                'Shows the non key fields on the screen
                FnShowNonKeyFlds(False, False)
                'Disables all the key fields on the screen
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                'Enable all the buttons on main screen
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Approval saves through FnSaveValues, the same as a draft save, and then reports the result
    ''' with the "AP" message code.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Rejection follows the same steps as approval but shows the "R" message.
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Confirmation follows the same steps as approval but shows the "CN" message.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Execution uses FnExecuteValues. On success it neither reloads the fields from the dataset
    ''' nor sets the clear flags or the toolbar history. It only marks success and shows the "E"
    ''' message.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim strErrMsg As Object
            strErrMsg = FnExecuteValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
