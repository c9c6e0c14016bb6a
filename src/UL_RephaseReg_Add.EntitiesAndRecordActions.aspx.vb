Imports System.Data
Imports System.Data.DataTable
Imports System.Web

Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

    Private Sub procInitEntVar()
        'This Property procedure Initialise the Entry Level Collection Variables
        Try
            ' ReDim to 23 gives 24 slots, indices 0 to 23, and throws away whatever the array held
            ' before. A new entry variable needs a higher bound and a filled slot, or that index
            ' stays Nothing.
            ReDim ColnEntVar(23)
            ' Each slot is a two-entry Collection that holds the value under key "INNERTEXT" and
            ' the variable's own name under key "NAME". Every slot below follows that pairing.
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session.Item("evUsrId"), "INNERTEXT")              'Login User ID
            ColnEntVar(0).Add("evUsrId", "NAME")
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session.Item("evJobRole"), "INNERTEXT")            'Login User Job Role
            ColnEntVar(1).Add("evJobRole", "NAME")
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session.Item("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session.Item("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")
            ColnEntVar(4) = New Collection
            ' Positions 1, 2 and 4 follow the order in which FnInitScrSessions writes the
            ' pipe-separated parts of HdnPageQryStrVal: menu ID, screen ID, menu path, access
            ' rights. That string must already be built when this runs.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT") 'Menu ID
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT") 'Screen ID
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection
            ' The operation tag starts as "Z". Page_Load compares its first character with "V" to
            ' decide whether to rebuild the dataset or reuse the stored one.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")


            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session.Item("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")
            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session.Item("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session.Item("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session.Item("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session.Item("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")
            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT") 'evAccessRights
            ColnEntVar(14).Add("evAccessRights", "NAME")
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session.Item("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session.Item("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")
            ColnEntVar(17) = New Collection
            ' The session ID is the value here, the same value Page_Load places in
            ' Session("UNQID").
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session.Item("evCmpName"), "INNERTEXT")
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
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Asks ObjOmMgr for the parent menu's row. When a row comes back, it registers a startup
    ''' script that calls FnLinkUp with the target link. With no tables or no rows, nothing is
    ''' registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        'This Method Reads Up Link Menu ID, Up Menu Screen ID & Up Menu Path & Post the link to client side
        Dim dsUpMenuDetl As DataSet
        Dim strNextMenuID As String
        Dim dr As DataRow
        Dim strMenuType As String
        Dim strLink As String
        Dim strScript As String
        Dim HdnTempValue As String

        Try
            dsUpMenuDetl = New DataSet
            ' The first argument joins the screen ID, the user ID and the current time of day into
            ' one string. The remaining arguments are the menu ID, the user ID and the job role.
            dsUpMenuDetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session.Item("evUsrId") + _
                         Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                        Session.Item("evUsrId"), Session.Item("evJobRole"))
            If dsUpMenuDetl.Tables.Count > 0 AndAlso dsUpMenuDetl.Tables(0).Rows.Count > 0 Then
                dr = (dsUpMenuDetl.Tables(0).Rows(0))
                ' FnRetPageHdnVal reads the hidden field, so the field is briefly overwritten with
                ' the target's menu ID, screen ID, path and rights in the same pipe layout. The
                ' same position reads then build the target's query string, and the saved value is
                ' put back below.
                HdnTempValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim() + "|"  'Menu ID
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("ScrId"), "String").Trim() + "|") 'Screen ID
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("MenuPath"), "String").Trim() + "|") 'Menu Path
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("AccessRights"), "String").Trim())
                strLink = FnChkDBNull(dr("link"), "String").Trim()
                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim()
                ' Menu type "M" uses the link unchanged, and any other type gets a query string.
                ' For example, MId "M1", ScrId "S1", MenuPath "P", AccessRights "A" and link
                ' "x.aspx" give "x.aspx?ACR=A&MID=M1&SCR=S1&MPT=P".
                If strMenuType = "M" Then
                    strNextMenuID = strLink
                Else
                    strNextMenuID = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' The page's own values must be restored before anything else reads
                ' HdnPageQryStrVal, or later reads in this request would get the target's IDs.
                HdnPageQryStrVal.Value = HdnTempValue
                dr = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + strNextMenuID + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows ProcBtnUp step for step, including the temporary overwrite of HdnPageQryStrVal, but
    ''' queries the top menu and registers its script under "CloseMenu". A change to the row columns
    ''' has to be made in both methods.
    ''' </summary>
    Private Sub ProcBtnClose()
        'This method reads Top-Menu & Post the Top-Menu to Client Side
        Dim dsTopMenuDetl As DataSet
        Dim dr As DataRow
        Dim strNextMenuID As String
        Dim strScript As String
        Dim strLink As String
        Dim strMenuType As String
        Dim HdnTempValue As String
        Try
            dsTopMenuDetl = New DataSet
            dsTopMenuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session.Item("evUsrId") + _
                         Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                        Session.Item("evUsrId"), Session.Item("evJobRole"))

            If dsTopMenuDetl.Tables.Count > 0 AndAlso dsTopMenuDetl.Tables(0).Rows.Count > 0 Then
                dr = (dsTopMenuDetl.Tables(0).Rows(0))
                HdnTempValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim() + "|"  'Menu ID
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("ScrId"), "String").Trim() + "|") 'Screen ID
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("MenuPath"), "String").Trim() + "|") 'Menu Path
                HdnPageQryStrVal.Value += (FnChkDBNull(dr("AccessRights"), "String").Trim())
                strLink = FnChkDBNull(dr("link"), "String").Trim()
                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim()
                If strMenuType = "M" Then
                    strNextMenuID = strLink
                Else
                    strNextMenuID = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = HdnTempValue
                dr = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + strNextMenuID + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves ColnEntVar under the screen ID plus "EntColl", so each screen used in the same session
    ''' keeps its own entry variables. Page_Load calls this near its end, and the early exits there
    ''' skip it.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        'This Property Procedure Assign ColnEntVar Object Array to the Session Variable
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Both branches leave the same value stored under the key; the check only chooses
            ' between adding the key and replacing its value.
            If (Session.Item(strScrId + "EntColl") Is Nothing) Then
                Session.Add(strScrId + "EntColl", ColnEntVar)
            Else
                Session.Item(strScrId + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads this screen's stored ColnEntVar. When none is stored yet, as on a first visit, it
    ''' builds a fresh one with procInitEntVar, so after this call ColnEntVar is set either way.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        'This Property Procedure Gets the ColnEntVar Object from the Session storage & Assigns to Variable 

        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session.Item(strScrId + "EntColl") Is Nothing) Then
                ColnEntVar = CType(Session.Item(strScrId + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds under the screen ID plus "Dsflds". btnHdnErrMsg sets this key and the EntColl
    ''' key to Nothing when it sends the user back up a menu.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        'This Property Procedure Assign dsFlds Dataset to the Session Variable
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session.Item(strScrId + "Dsflds") Is Nothing) Then
                Session.Add(strScrId + "Dsflds", dsFlds)
            Else
                Session.Item(strScrId + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' There is no fallback here, unlike GetEntColFrmStorage. When no dataset is stored, dsFlds
    ''' keeps whatever it held, so it must already have been built by FnInitDataset wherever the key
    ''' may be missing.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        'This Property Procedure Gets the dsFlds Dataset from the Session storage & Assigns to Variable 

        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session.Item(strScrId + "Dsflds") Is Nothing) Then
                dsFlds = CType(Session.Item(strScrId + "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reloads per-request values from session and the query string: the display language, the
    ''' business date, today's date and the screen type from SCRTYP. FnRetSessionVar and
    ''' btnHdnErrMsg compare that screen type with "V".
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language is used when present; otherwise the branch default language
            ' goes into strlang, which every error handler passes to GetErrMsg.
            If Not IsNothing(Session.Item("evUsrBrwLang")) Then
                strlang = CType(Session.Item("evUsrBrwLang"), String)
            Else
                strlang = CType(Session.Item("evBrDefLangId"), String)
            End If
            tdBusDt.InnerText = CType(Session.Item("evBusnsDt"), String)
            sbDatePnl.InnerText = CType(Now.Date, String)
            ' Passing False moves the dynamic toolbar value into ViewState when its leading action
            ' no longer matches ToolTxt (see FnRecModifyStatus).
            Call FnRecModifyStatus(False) 'to reset Record Modify Status
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the menu ID and screen ID into their own hidden fields and fills the header and
    ''' status panel from session values. None of these is read back by this page's methods.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        'This method reads below Menu,Screen & other Ent Variables to Pnl area on screen
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)     'Menu Id
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)   'Screen Id
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' Joining with & turns a missing session value into an empty string instead of
            ' failing.
            tdBankName.InnerText = Session.Item("evBnkName") & "-" & Session.Item("evBrName")
            LBLCmpName.Text = Session.Item("evCmpName")
            tdPrdDesc.InnerText = Session.Item("evPrdDesc")
            sbUsrPnl.InnerText = Session.Item("evUsrId") & "[" & Session.Item("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Draft, Approval, Reject and Confirm all save through FnSaveValues and differ only in the
    ''' code passed to FnShowMsgPage on success ("F", "AP", "R", "CN"). "-1" is the success status;
    ''' any other value shows a message for the current toolbar action.
    ''' </summary>
    Private Sub ProcDraftAction()
        'This method handles the Draft Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnSaveValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Prefixing the action and "#" keeps the first part equal to ToolTxt, which
                ' FnRecModifyStatus checks before it stashes or restores this value. For example,
                ' action "A" on an existing "B#C" gives "A#B#C".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' After a successful save both clear flags are True; the Get actions below set
                ' them to False instead.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                ' HdnErrMsgTxt is set to "-1" only on success; the failure branch leaves it as it
                ' was.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' GetHistory, GetDraft and GetUnauthorised each fetch through a function that calls
    ''' objOMan.FnFetchFrmDB and then enable the buttons. They differ in the FnShowNonKeyFlds
    ''' arguments, and only GetUnauthorised also disables the key and sub-key controls.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        'This method handles the GetHistory Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnGetHistoryValues()
            If CbsReturn <> "-1" Then    'If unsuccessful GetHistory
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                ' Focus goes to txtGetIt here and in ProcGetUnauthorised, but not after GetDraft.
                SetFocus("txtGetIt")  ' Setting Focus on  KeyField 
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetDraftAction()
        'This method handles the GetDraft Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnGetDraftValues()
            If CbsReturn <> "-1" Then    'If unsuccessful GetDraft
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
    Private Sub ProcGetUnauthorised()
        'This method handles the GetUnauthorised Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnGetUnauthorised()
            If CbsReturn <> "-1" Then    'If unsuccessful GetUnauthorised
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
                SetFocus("txtGetIt") ' Setting Focus on  KeyField 
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcApprovalAction()
        'This method handles the Approval Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnSaveValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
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
    Private Sub ProcRejectAction()
        'This method handles the Reject Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnSaveValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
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
    Private Sub ProcConfirmAction()
        'This method handles the Confirm Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnSaveValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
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
    ''' Execute goes through FnExecuteValues and on success shows message "E". Unlike the save
    ''' actions, it neither calls FnRetriveFromDs nor updates the dynamic toolbar value.
    ''' </summary>
    Private Sub ProcExecuteAction()
        'This method handles the Execute Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnExecuteValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcPrintAction()
        'This method handles the Print Action Workflow
        Dim CbsReturn As Object
        Dim drReport As DataRow
        Try
            CbsReturn = FnPrintValues()
            If CbsReturn <> "-1" Then    'If unsuccessful Save
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' The report URL comes from the first TBLCONTROLDEF row. FnInitDataset creates
                ' that table with exactly one row, and a dataset without it makes this line throw,
                ' which the Catch rethrows.
                drReport = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CType(drReport("URL"), String))
                drReport = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Delete uses FnDeleteValues and, unlike the save actions, sets no clear-field flags before
    ''' showing message "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        'This method handles the Delete Action Workflow
        Dim CbsReturn As Object
        Try
            CbsReturn = FnDeleteValues()
            If CbsReturn <> "-1" Then   'If unsuccessful Delete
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
