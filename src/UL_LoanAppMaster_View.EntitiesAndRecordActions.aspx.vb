#Region "Namespace"
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Data.SqlClient

Imports TTConnec
Imports TTConstant
Imports TTDateFun
Imports TTDateWeb
Imports TTDBCom
Imports TTGblFixedValues
Imports TTGblFunctions
Imports TTGblValidations
Imports TTLogManager
Imports TTMessages
Imports TTMsgManager
Imports TTciWebUtil
Imports TTCommon
Imports OM_INTACCTS.OM_MainPage
#End Region
Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

#Region "Page Variables"
#End Region

#Region "Page Controls"
#End Region

#Region "Procedure to assign EntVar values"
    ''' <summary>
    ''' Builds the page's entitlement array from scratch: each slot pairs a value with the variable
    ''' name it is published under. GetEntColFrmStorage calls it only when the session holds no
    ''' stored array for the current screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' The upper bound of 23 gives 24 slots, 0 through 23, one for each pair filled below.
            ' Adding another entitlement variable means raising this bound first, or the new index
            ' raises an out-of-range error.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ' The value goes under the key "INNERTEXT" and the variable name under the key "NAME".
            ' For example, ColnEntVar(0)("NAME") returns "evUsrId" and ColnEntVar(0)("INNERTEXT")
            ' returns the session's user id.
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
            ' Slots 4, 5 and 14 read positions 1, 2 and 4 of the page's pipe-separated hidden
            ' value (menu id, screen id, access rights) rather than the session. They therefore
            ' follow whichever screen the current query-string value points at.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)

            ColnEntVar(6) = New Collection
            ' This slot starts with the fixed value "Z". Slots 7, 8, 18, 19, 21, 22 and 23 start
            ' as empty strings and are left for other code to fill.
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
            ' The ASP.NET session identifier fills the unique-id slot, so every request in the
            ' same browser session gets the same value.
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


        Catch
            ' A bare Throw rethrows the original exception with its stack trace, so the caller
            ' sees where the failure really happened.
            Throw
        End Try

    End Sub
#End Region

#Region "Procedure to handle Back Toolbar Action"
    ''' <summary>
    ''' Finds the parent menu entry for the current menu and screen and registers a client script
    ''' that navigates there. It does nothing when the lookup returns no rows.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsChldDtl As DataSet
        Dim strUplink As String
        Dim strMid As String
        Dim strMnuType As String
        Dim StrRegScrpt As String
        Dim strHdnVlTemp As String

        Try
            dsChldDtl = New DataSet

            ' The first argument joins the screen id, the user id and the current time of day. It
            ' therefore differs between calls even for the same user and screen.
            dsChldDtl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                             FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                                             Session("evUsrId"), _
                                             Session("evJobRole"))
            ' Only the first row of the first table is used. With no table or no rows, no script
            ' is registered and the page stays where it is.
            If dsChldDtl.Tables.Count > 0 AndAlso dsChldDtl.Tables(0).Rows.Count > 0 Then
                With dsChldDtl.Tables(0).Rows(0)
                    ' The current hidden value is saved here because the next lines overwrite it
                    ' with the target menu's fields. FnRetPageHdnVal can only read fields from the
                    ' hidden value, so this lets it read the target's parts by position.
                    strHdnVlTemp = HdnPageQryStrVal.Value
                    ' The target is rebuilt in the same order the rest of the page reads it:
                    ' MId|ScrId|MenuPath|AccessRights, which are positions 1, 2, 3 and 4.
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strUplink = FnChkDBNull(.Item("link"), "String").Trim
                    strMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' For menu type "M" the link is used bare. Any other type gets the target's
                    ' access rights, menu id, screen id and menu path appended as query
                    ' parameters.
                    If strMnuType = "M" Then
                        strMid = strUplink
                    Else
                        ' For example, a row with link "X.aspx", AccessRights "RW", MId "10",
                        ' ScrId "S1" and MenuPath "A>B" gives
                        ' "X.aspx?ACR=RW&MID=10&SCR=S1&MPT=A>B".
                        strMid = strUplink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                                    "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                                    "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                                    "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    ' Restoring the saved value keeps this page's own screen id in the hidden
                    ' field. Without this, later session keys built from position 2 would point at
                    ' the parent screen's storage.
                    HdnPageQryStrVal.Value = strHdnVlTemp
                End With

                ' The link is placed inside single quotes in the call to FnLinkUp, which runs when
                ' the page loads in the browser.
                StrRegScrpt = "<SCRIPT language='javascript'>FnLinkUp('" & strMid & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", StrRegScrpt)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as ProcBtnUp, but asks FnGetTopMenuDetl for the top-level menu entry. It
    ''' registers the navigation script under its own key.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsChldDtl As DataSet
        Dim strLink As String
        Dim strMid As String
        Dim strMnuType As String
        Dim StrRegScrpt As String
        Dim strHdnVlTemp As String
        Try
            dsChldDtl = New DataSet

            ' The arguments are built as in ProcBtnUp: a time-stamped key, then the menu id, user
            ' id and job role.
            dsChldDtl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                             FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                                             Session("evUsrId"), _
                                             Session("evJobRole"))
            If dsChldDtl.Tables.Count > 0 AndAlso dsChldDtl.Tables(0).Rows.Count > 0 Then
                With dsChldDtl.Tables(0).Rows(0)
                    ' As in ProcBtnUp, the hidden value is swapped out only while the target's
                    ' parts are read, and is restored before the End With.
                    strHdnVlTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLink = FnChkDBNull(.Item("link"), "String").Trim
                    strMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If strMnuType = "M" Then
                        strMid = strLink
                    Else
                        strMid = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                                    "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                                    "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                                    "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = strHdnVlTemp
                End With

                StrRegScrpt = "<SCRIPT language='javascript'>FnLinkUp('" & strMid & "')</SCRIPT>"
                ' Startup scripts are registered by key, so a second registration under
                ' "CloseMenu" in the same request adds no second script.
                RegisterStartupScript("CloseMenu", StrRegScrpt)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Procedure for Storing ENtered Valued to Storage at the time of Page Posting"
    '******************************************************************************
    'Procedure     : AsgnEntColintoStorage
    'Function      : Assign Current Entitlement Variables to Storage Collection Object
    '******************************************************************************
    Private Sub AsgnEntColintoStorage()
        Dim strSesName As String
        Try
            ' The storage key is the screen id plus "EntColl", for example "S1EntColl". Each
            ' screen therefore keeps its own entitlement array in the session.
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Both branches leave the session key holding the current ColnEntVar array.
            If Session(strSesName & "EntColl") Is Nothing Then
                Session.Add(strSesName & "EntColl", ColnEntVar)
            Else
                Session(strSesName & "EntColl") = ColnEntVar
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    '*****************************************************************************
    'Procedure     : GetEntColFrmStorage
    'Function      : Assign value to Current Entitlement Collection Object from Storage 
    '*****************************************************************************
    Private Sub GetEntColFrmStorage()
        Dim strSesName As String
        Try
            ' This must run after HdnPageQryStrVal holds the current screen's value, or it reads
            ' another screen's array.
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strSesName & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(strSesName & "EntColl")
            Else
                ' When nothing is stored for this screen, the array is rebuilt from the session
                ' and the hidden value rather than left empty.
                procInitEntVar()
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure to store Dataset values to Session/Save Temporary Changes to Session"
    '*****************************************************************************
    'Procedure Name : AsgnDsfldsintoSession
    'Description    : To Save DS-Flds to Session
    '*****************************************************************************
    Private Sub AsgnDsfldsintoSession()
        Dim strSesName As String
        Try
            ' The key is the screen id plus "Dsflds", for example "S1Dsflds", so each screen's
            ' dataset is kept apart in the session.
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strSesName & "Dsflds") Is Nothing Then
                Session.Add(strSesName & "Dsflds", dsFlds)
            Else
                Session(strSesName & "Dsflds") = dsFlds
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub

    '************************************************************************************
    'Procedure Name : GetDsfldsFrmSession
    'Description    : To Retrieve DS-Flds values from Session
    '************************************************************************************
    Private Sub GetDsfldsFrmSession()
        Dim strSesName As String
        Try
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' If nothing is stored, dsFlds keeps whatever it already held. Unlike
            ' GetEntColFrmStorage, nothing here rebuilds it.
            If Not Session(strSesName & "Dsflds") Is Nothing Then
                dsFlds = Session(strSesName & "Dsflds")
            End If

            Exit Sub
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Refresh Session Variables"
    ''' <summary>
    ''' Refreshes the page fields that come from the session and the query string on each load:
    ''' display language, dates, modify status and screen type.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language wins when the session has one. Otherwise the branch's default
            ' language is used.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            'To show Business date and current date
            tdBusDt.InnerText = Session("evBusnsDt")
            ' CStr formats today's date using the current thread culture, so its layout can differ
            ' from the business date shown beside it.
            sbDatePnl.InnerText = CStr(Now.Date)
            ' The record-modified status is reset to False on each refresh.
            FnRecModifyStatus(False)

            ' StrScrType becomes Nothing when the request has no SCRTYP parameter.
            StrScrType = Request.QueryString("SCRTYP")

            Exit Sub
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Procedure to show common header fields like Branch Name,Entries in Status Bar, etc"
    '********************************************************************************************
    'Procedure Name : ProcAsgnEntValues
    'Description    : To Assign Header Labels and Status Bar Entries.
    '********************************************************************************************
    Private Sub ProcAsgnEntValues()
        Try
            ' Positions 1, 2 and 3 of the hidden value fill the menu id, screen id and menu path
            ' shown in the header.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' The bank and branch names are joined with a hyphen.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            ' The status bar shows the user id followed by the job role in brackets, for example
            ' "U1[TELLER]".
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
            Exit Sub
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Private Fuctions related to Back End Functionality..."
    ''' <summary>
    ''' Saves the entered values through FnSaveValues. A result other than "-1" shows the message
    ''' page with the toolbar text and False.
    ''' </summary>
    Private Sub ProcDraftAction()

        Dim strReturn As Object
        Try
            strReturn = FnSaveValues()
            ' Any result other than "-1" takes this branch. On the other path the data is
            ' reloaded, the toolbar history updated and message code "F" shown with True.
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The toolbar action is put in front of the stored history, separated by "#". For
                ' example, ToolTxt "AP" with history "F#" gives "AP#F#".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both clear flags are set to True and kept in view state across the postback. The
                ' Get... retrievals below set them to False instead.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                ' HdnErrMsgTxt is set to "-1" before the message page is shown.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads history values through FnGetHistoryValues. On the "-1" path it shows the non-key
    ''' fields, enables the buttons and moves focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strReturn As Object
        Try
            strReturn = FnGetHistoryValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' The history, draft and unauthorised retrievals differ here only in the two flags
                ' passed. History passes (False, True), draft passes (True, True) and unauthorised
                ' passes (False, False).
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads a saved draft through FnGetDraftValues. Unlike the history retrieval, it passes True
    ''' as the first flag and does not move focus.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strReturn As Object
        Try
            strReturn = FnGetDraftValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads unauthorised records through FnGetUnauthorised. On the "-1" path it also disables the
    ''' key and sub-key controls, so only the buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strReturn As Object
        Try
            strReturn = FnGetUnauthorised()
            If strReturn <> "-1" Then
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
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same FnSaveValues call as the draft action. Only the message code passed on the
    ''' "-1" path differs: "AP" here, "F" for draft.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim strReturn As Object
        Try
            strReturn = FnSaveValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcApprovalAction, with message code "R" on the "-1" path.
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim strReturn As Object
        Try
            strReturn = FnSaveValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcApprovalAction, with message code "CN" on the "-1" path.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim strReturn As Object
        Try
            strReturn = FnSaveValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs FnExecuteValues. On the "-1" path it only sets HdnErrMsgTxt and shows message code "E":
    ''' it does not reload from the dataset, extend the toolbar history or set the clear flags.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim strReturn As Object
        Try
            strReturn = FnExecuteValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs FnPrintValues. On the "-1" path it passes the report URL to ProcGenerateRpt and then
    ''' returns focus to the first control.
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim strReturn As Object
        Dim drDsFlds As DataRow
        Try
            strReturn = FnPrintValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' This needs dsFlds to be loaded, with a TBLCONTROLDEF table that has at least one
                ' row. Otherwise an exception is raised and rethrown to the caller.
                drDsFlds = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drDsFlds("URL"))
                drDsFlds = Nothing
                FnFocusToFirstCtl()
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs FnDeleteValues. On the "-1" path it reloads from the dataset, extends the toolbar
    ''' history and shows message code "D", but leaves the view-state clear flags untouched.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim strReturn As Object
        Try
            strReturn = FnDeleteValues()
            If strReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
            Exit Sub
        Catch
            Throw
        End Try
    End Sub

#End Region
End Class
