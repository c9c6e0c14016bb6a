Imports System.Web.UI

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page
#Region " Procedures "
    Private Sub procInitEntVar()
        Try
            'To Store Enterprise Related session values
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ' A Collection rejects a second Add with an existing key, so each slot needs its own
            ' fresh Collection. A missing Session entry comes back as Nothing and is stored as the
            ' INNERTEXT item like any other value.
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT") ' evUsrId
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT") ' evJobRole
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT") ' evLogDt
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT") ' evLogTime
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ' Position 1 of HdnPageQryStrVal is the same field that ProcAsgnEntValues copies into
            ' HdnMenuID.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT") ' evMnuId
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ' Position 2 is also the prefix of the Session keys used by AsgnEntColintoStorage and
            ' AsgnDsfldsintoSession.
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT") ' evScrId
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' Slot 6 starts from the literal "Z" rather than from Session or the hidden field.
            ColnEntVar(6).Add("Z", "INNERTEXT") ' evOprtnTag
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection                ' evRecStatus
            ' Slots 7, 8, 18, 19, 21, 22 and 23 start as empty strings. Nothing in this procedure
            ' fills them.
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection                ' evTaskName
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT") ' evBrId
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT") ' evBrName
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT") ' evBusnsDt
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT") ' evBrCyId
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT") ' evBrDefLangId
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ' Access rights come from position 4, the same position ProcBtnUp and ProcBtnClose
            ' pass as the ACR query value.
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT") ' evAccessRights
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection                ' evDateTime
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection                ' evUsrBrwLang
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection                 ' evGenUniqueID
            ' Session.SessionID stays the same for every request in one ASP.NET session, so this
            ' value does not change between calls in that session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT") ' evOMSplValue
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT") ' evOMSessionValue
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT") ' evCmpName
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT") ' evRecModifiedStatus
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT") ' evModifiedBy
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT") ' evModifiedDate
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            ' The bare Throw passes the original exception to the caller unchanged. Slots filled
            ' before the failure stay in ColnEntVar.
            Throw
        End Try
    End Sub
    '********************************************************************************
    'Purpose  : To get the mapped upper level menu
    '********************************************************************************
    Private Sub ProcBtnUp()
        Dim Link As String
        Dim NavigateTo As String
        Dim StrMenuType As String
        Dim FileLocn As String
        Dim pagedetl As String
        Dim objDsMnuStrct As DataSet
        Try
            'To Get the Dataset with the values
            objDsMnuStrct = New DataSet
            ' The first argument joins position 2, the user id and the current time of day, so it
            ' differs on every call. Position 1 and the session user and job role follow.
            objDsMnuStrct = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' When no table or no row comes back, no script is registered and the page stays where
            ' it is.
            If objDsMnuStrct.Tables.Count > 0 AndAlso objDsMnuStrct.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = objDsMnuStrct.Tables(0).Rows(0)
                ' The page's own hidden value is saved here because the next four lines overwrite
                ' HdnPageQryStrVal with the target menu's fields. FnRetPageHdnVal can then read
                ' them back by position 1 to 4, in the order they are written.
                pagedetl = HdnPageQryStrVal.Value
                ' Each column goes through FnChkDBNull with "String" and then Trim. For example, a
                ' row with MId "12", ScrId "S5", MenuPath "Home>Arb" and AccessRights "3" gives
                ' "12|S5|Home>Arb|3".
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim
                Link = FnChkDBNull(dr("link"), "String").Trim
                StrMenuType = FnChkDBNull(dr("MnuType"), "String").Trim
                'if it is a mapped menu then link=Menupath and the mnutype is "M"
                'it means that there is no link for the mapped menu.
                'Further the link of the mapped menu is fetched and based on it the link is loaded.
                'If it is the base menu then along with the link id the accessright level is passed.
                If StrMenuType = "M" Then
                    FileLocn = Link
                Else
                    ' With Link "Page.aspx" and the example row above, FileLocn becomes
                    ' "Page.aspx?ACR=3&MID=12&SCR=S5&MPT=Home>Arb".
                    FileLocn = Link + "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                ' Restoring the saved value matters: later reads in this request, such as the
                ' Session keys built from position 2, must see this page's own ids, not the target
                ' menu's.
                HdnPageQryStrVal.Value = pagedetl
                dr = Nothing
                ' FileLocn is placed inside a single-quoted JavaScript string passed to the client
                ' function FnLinkUp, which runs when the page loads in the browser.
                NavigateTo = "<SCRIPT language='javascript'>FnLinkUp('" & FileLocn & "')</SCRIPT>"
                ' Page.RegisterStartupScript keeps only the first script registered under a given
                ' key in a request. ProcBtnClose uses the different key "CloseMenu".
                RegisterStartupScript("UpMenu", NavigateTo)
            End If


        Catch ex As Exception
            Throw
        End Try
    End Sub
    '********************************************************************************
    'Purpose  : To get the level 0 menu
    '********************************************************************************
    Private Sub ProcBtnClose()
        Dim StrMenuType As String
        Dim NavigateTo As String
        Dim Link As String
        Dim FileLocn As String
        Dim pagedetl As String
        Dim objDsMnuStrct As DataSet
        Try
            'To Get the Dataset with the values
            objDsMnuStrct = New DataSet
            ' This matches ProcBtnUp step for step, except that the menu row comes from
            ' FnGetTopMenuDetl instead of FnGetUpMenuDetl.
            objDsMnuStrct = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If objDsMnuStrct.Tables.Count > 0 AndAlso objDsMnuStrct.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = objDsMnuStrct.Tables(0).Rows(0)
                ' The page's own hidden value is saved so the target menu's fields can be read by
                ' position and then restored below.
                pagedetl = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim & "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim
                Link = FnChkDBNull(dr("link"), "String").Trim
                'if it is a mapped menu then link=Menupath and the mnutype is "M"
                'it means that there is no link for the mapped menu.
                'Further the link of the mapped menu is fetched and based on it the link is loaded.
                StrMenuType = FnChkDBNull(dr("MnuType"), "String").Trim
                'If it is the base menu then along with the link id the accessright level is passed.
                If StrMenuType = "M" Then
                    FileLocn = Link
                Else
                    FileLocn = Link + "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Position 2 must be this page's screen id again before any Session key is built
                ' from it.
                HdnPageQryStrVal.Value = pagedetl
                dr = Nothing
                NavigateTo = "<SCRIPT language='javascript'>FnLinkUp('" & FileLocn & "')</SCRIPT>"

                RegisterStartupScript("CloseMenu", NavigateTo)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub AsgnEntColintoStorage()
        Try
            ' The Session key is position 2 followed by "EntColl", so every page with the same
            ' screen id in one session shares a single stored collection.
            Dim SescID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session(SescID & "EntColl") Is Nothing) Then
                ' Both branches end with ColnEntVar stored under the same key. Add is used only
                ' when the key is absent.
                Session.Add(SescID & "EntColl", ColnEntVar)
            Else
                Session(SescID & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub GetEntColFrmStorage()
        Try
            ' This is the counterpart of AsgnEntColintoStorage. When nothing is stored it rebuilds
            ' through procInitEntVar, so ColnEntVar always ends up filled. Session-based slots
            ' then hold the values read when the collection was first built, not current Session
            ' values.
            Dim SescID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Not Session(SescID & "EntColl") Is Nothing) Then
                ColnEntVar = Session(SescID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Try
            ' The same keying by screen id is used, with the suffix "Dsflds", for the dsFlds
            ' DataSet.
            Dim SescID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session(SescID & "Dsflds") Is Nothing) Then
                Session.Add(SescID & "Dsflds", dsFlds)
            Else
                Session(SescID & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Try
            Dim SescID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Unlike GetEntColFrmStorage, there is no fallback here. If nothing is stored, dsFlds
            ' keeps whatever it already holds.
            If (Not Session(SescID & "Dsflds") Is Nothing) Then
                dsFlds = Session(SescID & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRefreshSessions()
        Try
            ' IsNothing is false for an empty string, so an empty browser language is still chosen
            ' over the branch default.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' tdBusDt shows the business date from Session, while sbDatePnl shows the server's
            ' current date, so the two can differ.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)    'false this page follows the normal recordlength
            ' StrScrType is Nothing when the request has no SCRTYP query value.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnEntValues()
        Try
            ' Positions 1, 2 and 3 of the hidden value feed the menu id, the screen id and the
            ' menu path shown on the page.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' Concatenating Nothing with & gives an empty string, so missing Session values show
            ' as "-" here or "[]" in the user panel. For example, user "u1" with role "R" shows as
            ' "u1[R]".
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
    '********************************************************************************
    'Purpose  : To Perform the Enter Action
    'Function : To Check the Result of Save operation
    '           if ret success then show resulting Tool/Transaction for edit 
    '********************************************************************************
    Private Sub ProcDraftAction()
        Dim RetVal As Object
        Try
            'To Save Draft Operation
            RetVal = FnSaveValues()
            ' Only the string "-1" counts as success. Any other result sends the trimmed ToolTxt
            ' value with False to FnShowMsgPage.
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
                FnRetriveFromDs()
                ' The current tool is prepended with a "#" separator, so the list grows newest
                ' first. For example, ToolTxt "A" and an existing "B#C" give "A#B#C".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both ViewState flags persist across postbacks. Save-type actions set them True,
                ' while the Get actions set them False.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' On success HdnErrMsgTxt is set to "-1" first, then the message page is shown
                ' with the code "F" and True.
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetHistoryAction()
        Dim RetVal As Object
        Try
            RetVal = FnGetHistoryValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' After loading, the Get actions keep the fields (both flags False) instead of
                ' clearing them.
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' History shows the non-key fields with (False, True), the draft fetch uses (True,
                ' True) and the unauthorised fetch uses (False, False). Buttons are enabled in all
                ' three cases.
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                ' Focus goes to txtGetIt after history and unauthorised loads, but not after a
                ' draft load.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetDraftAction()
        Dim RetVal As Object
        Try
            RetVal = FnGetDraftValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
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
        Dim RetVal As Object
        Try
            RetVal = FnGetUnauthorised()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' Only this Get action also disables the key and sub-key controls, so the loaded
                ' record's keys cannot be edited.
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
    Private Sub ProcApprovalAction()
        Dim RetVal As Object
        Try
            'To Save Approval Operation
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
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
        Dim RetVal As Object
        Try
            ' Same flow as ProcApprovalAction, with the success code "R".
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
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
        Dim RetVal As Object
        Try
            ' Same flow as ProcApprovalAction, with the success code "CN".
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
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
    '********************************************************************************
    'Purpose  : To execute the selected tool
    '********************************************************************************
    Private Sub ProcExecuteAction()
        Dim RetVal As Object
        Try
            ' On success, execute neither reloads from the DataSet nor updates HdnDynTlBrChange or
            ' the ViewState flags. It only shows code "E".
            RetVal = FnExecuteValues()
            'On Error Show the Error msg
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    '********************************************************************************
    'Purpose  : To print the selected transaction
    '********************************************************************************
    Private Sub ProcPrintAction()
        Dim RetVal As Object
        Dim drURL As DataRow
        Try
            RetVal = FnPrintValues()
            If RetVal <> "-1" Then ' On Error Show the Error msg
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
                drURL = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drURL("URL"))
                drURL = Nothing
                ' After the report is requested, focus returns to the first control.
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    '********************************************************************************
    'Purpose  : To Perform the Delete Action
    'Function : To Check the Result of Delete operation
    '********************************************************************************
    Private Sub ProcDeleteAction()
        Dim Retval As Object
        Try
            Retval = FnDeleteValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'On Sucess Option for the tool with the code Block
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value 'FOR BRANCH ON,AUTHORIZED O/W CHANGE
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
