Imports System.Web
Imports OM_INTACCTS
Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page

#Region "Controls"

#End Region

    ''' <summary>
    ''' Rebuilds ColnEntVar as 24 entries, indexes 0 to 23. Each entry is a Collection that holds a
    ''' value under the key "INNERTEXT" and the entity variable's name under the key "NAME". Values
    ''' come from the session, from positions 1, 2 and 4 of HdnPageQryStrVal, from the session id,
    ''' or from a literal. ReDim without Preserve throws away the earlier array, so values set on it
    ''' before this call are lost. GetEntColFrmStorage calls this only when no collection is stored
    ''' for the screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' The bound 23 gives 24 slots, so it must match the highest index filled below. A
            ' block added at index 24 or above would throw.
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            With ColnEntVar(0)
                ' Collection.Add takes the item first and the key second, so "INNERTEXT" and
                ' "NAME" are the keys used to read an entry back.
                .Add(Session("evUsrId"), "INNERTEXT")
                .Add("evUsrId", "NAME")
            End With
            ColnEntVar(1) = New Collection
            With ColnEntVar(1)
                .Add(Session("evJobRole"), "INNERTEXT")
                .Add("evJobRole", "NAME")
            End With
            ColnEntVar(2) = New Collection
            With ColnEntVar(2)
                .Add(Session("evLogDt"), "INNERTEXT")
                .Add("evLogDt", "NAME")
            End With
            ColnEntVar(3) = New Collection
            With ColnEntVar(3)
                .Add(Session("evLogTime"), "INNERTEXT")
                .Add("evLogTime", "NAME")
            End With
            ColnEntVar(4) = New Collection
            With ColnEntVar(4)
                ' Position 1 of HdnPageQryStrVal becomes evMnuId, and position 2 below becomes
                ' evScrId. These are the positions ProcBtnUp fills from the menu row's MId and
                ' ScrId.
                .Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
                .Add("evMnuId", "NAME")
            End With
            ColnEntVar(5) = New Collection
            With ColnEntVar(5)
                .Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
                .Add("evScrId", "NAME")
            End With
            ColnEntVar(6) = New Collection
            With ColnEntVar(6)
                ' evOprtnTag starts as the literal "Z" rather than a session value, and the next
                ' three entries start empty.
                .Add("Z", "INNERTEXT")
                .Add("evOprtnTag", "NAME")
            End With
            ColnEntVar(7) = New Collection
            With ColnEntVar(7)
                .Add("", "INNERTEXT")
                .Add("evRecStatus", "NAME")
            End With
            ColnEntVar(8) = New Collection
            With ColnEntVar(8)
                .Add("", "INNERTEXT")
                .Add("evTaskName", "NAME")
            End With
            ColnEntVar(9) = New Collection
            With ColnEntVar(9)
                .Add(Session("evBrId"), "INNERTEXT")
                .Add("evBrId", "NAME")
            End With
            ColnEntVar(10) = New Collection
            With ColnEntVar(10)
                .Add(Session("evBrName"), "INNERTEXT")
                .Add("evBrName", "NAME")
            End With
            ColnEntVar(11) = New Collection
            With ColnEntVar(11)
                .Add(Session("evBusnsDt"), "INNERTEXT")
                .Add("evBusnsDt", "NAME")
            End With
            ColnEntVar(12) = New Collection
            With ColnEntVar(12)
                .Add(Session("evBrCyId"), "INNERTEXT")
                .Add("evBrCyId", "NAME")
            End With
            ColnEntVar(13) = New Collection
            With ColnEntVar(13)
                .Add(Session("evBrDefLangId"), "INNERTEXT")
                .Add("evBrDefLangId", "NAME")
            End With
            ColnEntVar(14) = New Collection
            With ColnEntVar(14)
                ' evAccessRights takes position 4 of HdnPageQryStrVal, the same part that
                ' ProcBtnUp sends out as ACR.
                .Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
                .Add("evAccessRights", "NAME")
            End With
            ColnEntVar(15) = New Collection
            With ColnEntVar(15)
                .Add(Session("evDateTime"), "INNERTEXT")
                .Add("evDateTime", "NAME")
            End With
            ColnEntVar(16) = New Collection
            With ColnEntVar(16)
                .Add(Session("evUsrBrwLang"), "INNERTEXT")
                .Add("evUsrBrwLang", "NAME")
            End With
            ColnEntVar(17) = New Collection
            With ColnEntVar(17)
                ' evGenUniqueID holds the ASP.NET session id, so it keeps the same value across
                ' requests of one session.
                .Add(Session.SessionID, "INNERTEXT")
                .Add("evGenUniqueID", "NAME")
            End With
            ColnEntVar(18) = New Collection
            With ColnEntVar(18)
                .Add("", "INNERTEXT")
                .Add("evOMSplValue", "NAME")
            End With
            ColnEntVar(19) = New Collection
            With ColnEntVar(19)
                .Add("", "INNERTEXT")
                .Add("evOMSessionValue", "NAME")
            End With
            ColnEntVar(20) = New Collection
            With ColnEntVar(20)
                .Add(Session("evCmpName"), "INNERTEXT")
                .Add("evCmpName", "NAME")
            End With
            ColnEntVar(21) = New Collection
            With ColnEntVar(21)
                .Add("", "INNERTEXT")
                .Add("evRecModifiedStatus", "NAME")
            End With
            ColnEntVar(22) = New Collection
            With ColnEntVar(22)
                .Add("", "INNERTEXT")
                .Add("evModifiedBy", "NAME")
            End With
            ColnEntVar(23) = New Collection
            With ColnEntVar(23)
                .Add("", "INNERTEXT")
                .Add("evModifiedDate", "NAME")
            End With
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace, so each Try block
            ' here only passes errors on to the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks up one menu entry through ObjOmMgr.FnGetUpMenuDetl and registers a startup script that
    ''' calls the client function FnLinkUp with that entry's URL. Only the first row of the first
    ''' table is read. If there is no table or no row, no script is registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsMenu As DataSet
        Dim LinkUrl As String
        Dim OpenUrl As String
        Dim MnuType As String
        Dim strLnk As String
        Dim StrTmpFunc As String
        Try
            dsMenu = New DataSet
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it differs on every call.
            dsMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                With dsMenu.Tables(0).Rows(0)
                    ' HdnPageQryStrVal is overwritten with the menu row's values only so that
                    ' FnRetPageHdnVal can read them to build the URL. StrTmpFunc keeps the page's
                    ' own value so it can be put back afterwards.
                    StrTmpFunc = HdnPageQryStrVal.Value
                    ' The parts are written in the order MId, ScrId, MenuPath, AccessRights, with
                    ' no "|" after the last one, so positions 1 to 4 read them back in that order.
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()
                    LinkUrl = FnChkDBNull(.Item("link"), "String").Trim()
                    MnuType = FnChkDBNull(.Item("MnuType"), "String").Trim()
                    ' A MnuType of "M" uses the link as it stands. Any other type, an empty one
                    ' included, gets a query string. For example, link "X.aspx" with MId 5, ScrId
                    ' 7, path P and rights R gives "X.aspx?ACR=R&MID=5&SCR=7&MPT=P".
                    If MnuType = "M" Then
                        OpenUrl = LinkUrl
                    Else
                        OpenUrl = LinkUrl + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    ' Putting the saved value back keeps later reads of positions, such as the
                    ' screen id used for session keys, pointing at this page.
                    HdnPageQryStrVal.Value = StrTmpFunc
                End With
                ' OpenUrl is placed inside a single-quoted JavaScript string, so it must not
                ' contain an apostrophe.
                strLnk = "<SCRIPT language='javascript'>FnLinkUp('" & OpenUrl & "')</SCRIPT>"
                ' Under the "UpMenu" key, a second registration in the same request is ignored.
                RegisterStartupScript("UpMenu", strLnk)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as ProcBtnUp, but takes the entry from FnGetTopMenuDetl and registers
    ''' under "CloseMenu", so both scripts can be registered in one request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsMenu As DataSet
        Dim LinkUrl As String
        Dim OpenUrl As String
        Dim MnuType As String
        Dim strLnk As String
        Dim StrTmpFunc As String
        Try
            dsMenu = New DataSet
            dsMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                With dsMenu.Tables(0).Rows(0)
                    StrTmpFunc = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()
                    LinkUrl = FnChkDBNull(.Item("link"), "String").Trim()
                    MnuType = FnChkDBNull(.Item("MnuType"), "String").Trim()
                    If MnuType = "M" Then
                        OpenUrl = LinkUrl
                    Else
                        OpenUrl = LinkUrl + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = StrTmpFunc
                End With
                strLnk = "<SCRIPT language='javascript'>FnLinkUp('" & OpenUrl & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strLnk)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    'Purpose : Stores Collection Variable in Session
    Private Sub AsgnEntColintoStorage()
        Dim strScrid As String
        Try
            ' The session key is the screen id followed by "EntColl", so each screen keeps its own
            ' entity collection. Both branches leave ColnEntVar stored under that key, and
            ' GetEntColFrmStorage reads the same key.
            strScrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrid + "EntColl") Is Nothing Then
                Session.Add(strScrid + "EntColl", ColnEntVar)
            Else
                Session(strScrid + "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    'purpose : To Retrieve hte EntColl from the Session and Assign them to Collecteion Var
    Private Sub GetEntColFrmStorage()
        Dim strScrid As String

        Try
            ' When nothing is stored under this screen's key, ColnEntVar is rebuilt from session
            ' and page values. Otherwise the stored array replaces the current one.
            strScrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrid + "EntColl") Is Nothing Then
                procInitEntVar()
            Else
                ColnEntVar = Session(strScrid + "EntColl")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Dim strScrid As String

        Try
            ' dsFlds is stored under the screen id followed by "Dsflds", the key
            ' GetDsfldsFrmSession reads.
            strScrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrid + "Dsflds") Is Nothing Then
                Session.Add(strScrid + "Dsflds", dsFlds)
            Else
                Session(strScrid + "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Dim strScrid As String
        Try
            strScrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' When nothing is stored, dsFlds keeps its current value. Unlike GetEntColFrmStorage,
            ' nothing is rebuilt here.
            If Not (Session(strScrid + "Dsflds") Is Nothing) Then dsFlds = Session(strScrid + "Dsflds")
        Catch
            Throw
        End Try
    End Sub

    'Purpose : Refresh the Sessions needed for some variables
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language wins whenever evUsrBrwLang is not Nothing, even if it is an
            ' empty string. The branch default language is used only when that entry is missing.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' sbDatePnl shows the server's current date, while tdBusDt shows the business date
            ' from the session, so the two can differ.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType is read again from the query string on every request, so it is Nothing
            ' whenever SCRTYP is absent.
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw

        End Try
    End Sub

    'purpose : Assigning Entry values to Html tags
    Private Sub ProcAsgnEntValues()
        Try
            ' Positions 1 to 3 of HdnPageQryStrVal fill the menu id, the screen id and the menu
            ' path. Position 4 is not shown on the page.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' The "&" operator turns a missing session value into an empty string, so a missing
            ' bank name leaves just "-" followed by the branch name.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = CStr(Session("evCmpName"))
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ex As Exception
            Throw
        End Try
    End Sub


    'purpose : Sub to do some tasks common to all Draft Actions
    Private Sub ProcDraftAction()
        ' Saves through FnSaveValues. Any result other than "-1" shows the message page for the
        ' current ToolTxt action. A result of "-1" reloads the screen from the dataset, queues the
        ' toolbar change, marks the key and non-key fields for clearing, and shows the message
        ' page with "F".
        Dim strRes As Object
        Try
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' Puts the current action and "#" in front of the existing value. For example,
                ' ToolTxt "A" and a field value "x" give "A#x".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                ' HdnErrMsgTxt is set before FnShowMsgPage runs, so the value is already in place
                ' during that call.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fetches through FnGetHistoryValues. On "-1" both clear flags are set to False, so the loaded
    ''' values stay. Non-key fields are shown with (False, True), buttons are enabled and focus goes
    ''' to txtGetIt. No message page is shown on this branch.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strRes As Object
        Try
            strRes = FnGetHistoryValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt") 'Foucs is set on Getkey
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like ProcGetHistoryAction, except that FnShowNonKeyFlds gets (True, True) and the
    ''' focus is left where it is.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strRes As Object
        Try
            strRes = FnGetDraftValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' On "-1", FnShowNonKeyFlds gets (False, False), and unlike the other fetch actions the key
    ''' and sub-key controls are disabled before the buttons are enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strRes As Object
        Try
            strRes = FnGetUnauthorised()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
        Catch ex As Exception
            Throw
        End Try
    End Sub


    'purpose : Sub to do some tasks common to all Approval Actions
    Private Sub ProcApprovalAction()
        ' Follows the same path as ProcDraftAction, including the save through FnSaveValues and
        ' both clear flags set to True, but the message page gets "AP".
        Dim strRes As Object
        Try
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value 'Added on 22-03-2007
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Identical to ProcApprovalAction except that the message page gets "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim strRes As Object
        Try
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value 'Added on 22-03-2007
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Identical to ProcApprovalAction except that the message page gets "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim strRes As Object
        Try
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value 'Added on 22-03-2007
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On "-1" this path does not reload from the dataset, change HdnDynTlBrChange or set the clear
    ''' flags. It only sets HdnErrMsgTxt and shows the message page with "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim strRes As Object
        Try
            strRes = FnExecuteValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On "-1" the report URL is read from the first row of TBLCONTROLDEF. An empty table makes
    ''' Rows(0) throw, and a DBNull URL makes CStr throw, and either error is passed on to the
    ''' caller.
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim strRes As Object
        Dim drCntrlDef As DataRow
        Try
            strRes = FnPrintValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                drCntrlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CStr(drCntrlDef("URL")))
                drCntrlDef = Nothing
                FnFocusToFirstCtl()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On "-1" the screen is reloaded and the toolbar change is queued as in the save actions, but
    ''' ClrKeyFlds and ClrNonKeyFlds are left as they were, and the message page gets "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim strRes As Object
        Try
            strRes = FnDeleteValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value 'Added on 22-03-2007
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True) 'Added on 30-06-2007
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
