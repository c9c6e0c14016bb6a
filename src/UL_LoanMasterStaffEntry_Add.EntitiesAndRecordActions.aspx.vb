Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports OM_INTACCTS.OM_MainPage

Imports System.Web


Partial Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

#Region "Page Specific Functions"

    Private Sub procInitEntVar()
        Try
            ' ReDim sets 24 slots, 0 to 23, and drops any entries already held; each slot gets a
            ' Collection with the value under the key "INNERTEXT" and the field name under the key
            ' "NAME", so entries are found by name, not by slot.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ' Session values are added as they stand; a missing session item adds Nothing as the
            ' value instead of failing here.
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
            ' Positions 1, 2 and 4 of the pipe-separated hidden value feed the menu id, screen id
            ' and access rights entries, the same positions ProcBtnUp reads for MID, SCR and ACR.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT") 'OPERATION TAG FOR ADD
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ' The status and task name entries start empty each time the collection is rebuilt, so
            ' nothing from an earlier screen carries over.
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

            ColnEntVar(14) = New Collection    ' Added for Screen Access rights implementation
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' SessionID stays the same for every request in one browser session, so this value is
            ' shared by all screens the user opens in it.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            '' These variables are being assigned for VafEnt function 
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch ex As Exception
            ' A bare Throw rethrows the caught exception with its stack trace, so the caller sees
            ' where it failed.
            Throw
        End Try
    End Sub

    Private Overloads Sub ProcBtnUp()
        Dim dsMenu As DataSet
        Dim StrLinkUrl As String
        Dim StrMnuType As String
        Dim StrScript As String
        Dim MenuPgQryStr As String
        Dim StrHdnTemp As String

        Try
            dsMenu = New DataSet
            ' The first argument joins the screen id, the user id and the time of day, so it
            ' differs on each call; the menu id and user details go as separate arguments.
            dsMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))

            ' With no table or no row in the reply, no script is registered and the page stays
            ' where it is.
            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                With dsMenu.Tables(0).Rows(0)
                    ' The hidden value is saved and then overwritten with the target menu's
                    ' "MId|ScrId|MenuPath|AccessRights", so FnRetPageHdnVal can read the target's
                    ' parts by position 1 to 4 while the link is built.
                    StrHdnTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim

                    StrLinkUrl = FnChkDBNull(.Item("link"), "String").Trim
                    StrMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' A menu of type "M" uses the link as it stands. Any other type adds the four
                    ' parts, so link "X.aspx", MId "5", ScrId "12", path "P" and rights "Y" give
                    ' "X.aspx?ACR=Y&MID=5&SCR=12&MPT=P".
                    If StrMnuType = "M" Then
                        MenuPgQryStr = StrLinkUrl
                    Else
                        MenuPgQryStr = StrLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    ' Restoring the saved value is needed because later calls in this request,
                    ' such as the session storage methods, key on screen id position 2; without it
                    ' they would read the target screen's id.
                    HdnPageQryStrVal.Value = StrHdnTemp

                End With
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" & MenuPgQryStr & "')</SCRIPT>"
                ' The client function FnLinkUp receives the built URL once the page loads; the key
                ' "UpMenu" keeps this script apart from those of the other buttons.
                RegisterStartupScript("UpMenu", StrScript)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub


    Private Sub ProcBtnClose()
        Dim dsMenu As DataSet
        Dim StrLinkUrl As String
        Dim StrMnuType As String
        Dim StrScript As String
        Dim MenuPgQryStr As String
        Dim StrHdnTemp As String

        Try
            dsMenu = New DataSet
            ' Same steps as ProcBtnUp but asks for the top menu and registers under "CloseMenu";
            ' the client still gets the link through FnLinkUp.
            dsMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))

            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                With dsMenu.Tables(0).Rows(0)
                    StrHdnTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim

                    StrLinkUrl = FnChkDBNull(.Item("link"), "String").Trim
                    StrMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If StrMnuType = "M" Then
                        MenuPgQryStr = StrLinkUrl
                    Else
                        MenuPgQryStr = StrLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = StrHdnTemp

                End With
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" & MenuPgQryStr & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrScript)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The array is stored per screen under the screen id followed by "EntColl", so two screens
    ''' open in one session keep separate entries; both branches leave ColnEntVar under that key.
    ''' </summary>
    Private Overloads Sub AsgnEntColintoStorage()
        Try
            Dim strScreenId As String
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScreenId & "EntColl") Is Nothing Then
                Session.Add(strScreenId & "EntColl", ColnEntVar)
            Else
                Session(strScreenId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what AsgnEntColintoStorage stored for this screen id; with nothing stored, such
    ''' as on a first visit or after the session has ended, the entries are rebuilt from session
    ''' values by procInitEntVar.
    ''' </summary>
    Private Overloads Sub GetEntColFrmStorage()
        Try
            Dim strScreenId As String
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScreenId & "EntColl") Is Nothing Then
                ' CType throws if the stored object is not a Collection array.
                ColnEntVar = CType(Session(strScreenId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Overloads Sub AsgnDsfldsintoSession()
        Try
            Dim strScreenId As String
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScreenId & "Dsflds") Is Nothing Then
                Session.Add(strScreenId & "Dsflds", dsFlds)
            Else
                Session(strScreenId & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage there is no fallback: with nothing stored under the screen id
    ''' followed by "Dsflds", dsFlds keeps whatever it held before.
    ''' </summary>
    Private Overloads Sub GetDsfldsFrmSession()
        Try
            Dim strScreenId As String
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScreenId & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(strScreenId & "Dsflds"), DataSet)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


    Private Sub ProcRefreshSessions()
        Try
            ' Assign the Value for calendar
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = CStr(CStr(Session("evUsrBrwLang")))
            Else
                strlang = CStr(Session("evBrDefLangId"))
            End If

            tdBusDt.InnerText = CStr(Session("evBusnsDt"))
            ' The status bar shows the server's current date, while tdBusDt shows the business
            ' date held in the session; the two can differ.
            sbDatePnl.InnerText = Now.Date

            FnRecModifyStatus(False)

            ' Get the Screen Type
            StrScrType = Request.QueryString.Item("SCRTYP")

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnEntValues()
        Try
            ' Store the values in the Hidden fields

            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")

            LBLCmpName.Text = CStr(Session("evCmpName"))
            tdPrdDesc.InnerText = CStr(Session("evPrdDesc"))

            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcDraftAction()
        Try
            Dim DraftValues As Object
            ' The result is an Object compared with a string; "-1" takes the refresh path, and any
            ' other value, Nothing included, shows the message named by the toolbar text.
            DraftValues = FnSaveValues()
            If DraftValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                ' The toolbar text is put in front with "#" as the separator, so "F" before an
                ' existing "A" gives "F#A".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both clear flags are set True here, as in the approve, reject and confirm
                ' actions; the history, draft retrieval and unauthorised actions set them False.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' Each action passes its own message code on the refresh path: "F" here, "AP",
                ' "R", "CN", "E" and "D" in the others.
                FnShowMsgPage("F", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcGetHistoryAction()
        Try
            Dim HistValues As Object
            HistValues = FnGetHistoryValues()
            If HistValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' History retrieval shows non-key fields with the first argument False, draft
                ' retrieval passes True, and the unauthorised action passes False for both.
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                ' Focus goes to txtGetIt after history and unauthorised retrieval, but not after
                ' draft retrieval.
                SetFocus("txtGetIt")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcGetDraftAction()
        Try
            Dim HistValues As Object
            HistValues = FnGetDraftValues()
            If HistValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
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

    Private Sub ProcGetUnauthorised()
        Try
            Dim vDhUnauth As Object
            vDhUnauth = FnGetUnauthorised()
            If vDhUnauth <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                ' Only this retrieval path also turns off the key and sub-key controls before
                ' turning on the buttons.
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcApprovalAction()
        Try
            Dim ApprovalValues As Object
            ' Approve, reject and confirm all save through FnSaveValues, as the draft action does,
            ' and differ only in the message code they show.
            ApprovalValues = FnSaveValues()
            If ApprovalValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcRejectAction()
        Try
            Dim RejectValues As Object
            RejectValues = FnSaveValues()
            If RejectValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Try
            Dim ConfirmValues As Object
            ConfirmValues = FnSaveValues()
            If ConfirmValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcExecuteAction()
        Try
            Dim ExecValues As Object

            ' Execute shows its message without reloading fields from the dataset or changing the
            ' toolbar value.
            ExecValues = FnExecuteValues()
            If ExecValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Try
            Dim PrintValues As Object
            ' FnPrintValues sends the fields and loads the reply into dsFlds before this check, so
            ' the URL is read from the reply.
            PrintValues = FnPrintValues()
            If PrintValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim StrUrl As String
                ' Only the first row of TBLCONTROLDEF is read; a missing table, no rows or a
                ' DBNull URL makes this throw.
                With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                    StrUrl = CType(.Item("URL"), String)
                    ProcGenerateRpt(StrUrl)
                End With
                FnFocusToFirstCtl()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        Try
            Dim DeleteValues As Object

            ' The delete path reloads fields and updates the toolbar value but leaves both clear
            ' flags as they were.
            DeleteValues = FnDeleteValues()
            If DeleteValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)


            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
