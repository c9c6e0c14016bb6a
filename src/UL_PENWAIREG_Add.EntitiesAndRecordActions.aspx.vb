Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Math
Imports System.Web.UI.Page
Imports System.Web.HttpServerUtility

Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

#Region "PageInit"
#Region "Init Entity variables"

    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve throws away whatever the array held, so every call resets all
            ' 24 entity slots (indices 0 to 23) to their defaults. That includes an operation tag
            ' set earlier. Each slot is a Collection holding two keyed items: "INNERTEXT" carries
            ' the value and "NAME" carries the entity variable name.
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", , )
            ColnEntVar(0).Add("evUsrId", "NAME", , )
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", , )
            ColnEntVar(1).Add("evJobRole", "NAME", , )
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", , )
            ColnEntVar(2).Add("evLogDt", "NAME", , )
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", , )
            ColnEntVar(3).Add("evLogTime", "NAME", , )
            ColnEntVar(4) = New Collection
            ' Positions 1, 2 and 4 of the pipe-delimited hidden value are the MID, SCR and ACR
            ' query-string parts. FnInitScrSessions builds that value as MID|SCR|MPT|ACR, so these
            ' slots hold the menu id, screen id and access rights of the current screen.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", , )
            ColnEntVar(4).Add("evMnuId", "NAME", , )
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", , )
            ColnEntVar(5).Add("evScrId", "NAME", , )
            ColnEntVar(6) = New Collection
            ' The operation tag starts as "Z". Page_Load checks whether its first character is "V"
            ' to choose the view-mode path. A standalone page whose toolbar text is "Z" or empty
            ' runs ProcCancelAction on first load.
            ColnEntVar(6).Add("Z", "INNERTEXT", , )
            ColnEntVar(6).Add("evOprtnTag", "NAME", , )
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT", , )
            ColnEntVar(7).Add("evRecStatus", "NAME", , )
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", , )
            ColnEntVar(8).Add("evTaskName", "NAME", , )
            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", , )
            ColnEntVar(9).Add("evBrId", "NAME", , )
            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", , )
            ColnEntVar(10).Add("evBrName", "NAME", , )
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", , )
            ColnEntVar(11).Add("evBusnsDt", "NAME", , )
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", , )
            ColnEntVar(12).Add("evBrCyId", "NAME", , )
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", , )
            ColnEntVar(13).Add("evBrDefLangId", "NAME", , )
            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", , )
            ColnEntVar(14).Add("evAccessRights", "NAME", , )
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", , )
            ColnEntVar(15).Add("evDateTime", "NAME", , )
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", , )
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", , )
            ColnEntVar(17) = New Collection
            ' The ASP.NET session id fills the generated unique id slot. Page_Load also copies the
            ' same id into Session("UNQID") for the security and audit calls.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", , )
            ColnEntVar(17).Add("evGenUniqueID", "NAME", , )
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", , )
            ColnEntVar(18).Add("evOMSplValue", "NAME", , )
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", , )
            ColnEntVar(19).Add("evOMSessionValue", "NAME", , )
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", , )
            ColnEntVar(20).Add("evCmpName", "NAME", , )
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", , )
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", , )
            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", , )
            ColnEntVar(22).Add("evModifiedBy", "NAME", , )
            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", , )
            ColnEntVar(23).Add("evModifiedDate", "NAME", , )
        Catch objException As Exception
            ' A bare Throw rethrows with the original stack intact. The page event handlers catch
            ' it, publish it, store a message and redirect to the error page.
            Throw
        End Try
    End Sub

#End Region

#Region "Navigation of Button fns"
    'Handle Btn Up Nav Fns
    Private Sub ProcBtnUp()
        ' Finds the menu entry one level up and sends the browser there through the client
        ' FnLinkUp function. If no row comes back, no script is registered and the click has no
        ' visible effect.
        Dim dsMenuDetl As DataSet
        Dim strHref As String
        Dim strIsScript As String
        Dim CurStrScrId As String
        Dim strMnuType As String
        Dim strPassHref As String
        Try
            dsMenuDetl = New DataSet
            ' The first argument joins the screen id, the user id and the current time-of-day
            ' text. The second argument is the menu id from position 1. The DataSet created on the
            ' line above is replaced by the one returned here.
            dsMenuDetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            If dsMenuDetl.Tables.Count > 0 AndAlso dsMenuDetl.Tables(0).Rows.Count > 0 Then
                With dsMenuDetl.Tables(0).Rows(0)
                    ' The current hidden value is saved before the hidden field is overwritten
                    ' with the target entry's MId|ScrId|MenuPath|AccessRights. This lets
                    ' FnRetPageHdnVal pick the target's parts by position when the query string is
                    ' built.
                    CurStrScrId = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = CStr(FnChkDBNull(.Item("MId"), "String").Trim + "|")
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strHref = CType(FnChkDBNull(.Item("link"), "String").Trim, String)
                    strMnuType = CType(FnChkDBNull(.Item("MnuType"), "String").Trim, String)
                    'For the Menu Type M bind the Links without Query string
                    If strMnuType = "M" Then
                        strPassHref = strHref
                    Else
                        strPassHref = strHref + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                                        "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                                        "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    ' Restoring the saved value matters because the session keys of this page are
                    ' prefixed with position 2 of this field. Leaving the target's values in place
                    ' would make AsgnEntColintoStorage and the other storage methods read and
                    ' write under the target screen's keys.
                    HdnPageQryStrVal.Value = CurStrScrId
                End With

                strIsScript = "<SCRIPT language='javascript'>FnLinkUp('" + strPassHref + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strIsScript)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Btn Close Nav Fns
    Private Sub ProcBtnClose()
        ' Works the same way as ProcBtnUp, but asks FnGetTopMenuDetl for the top-level entry and
        ' registers the script under "CloseMenu". It still calls the client FnLinkUp function.
        Dim dsMenuDetl As DataSet
        Dim strHref As String
        Dim strIsScript As String
        Dim CurStrScrId As String
        Dim strMnuType As String
        Dim strPassHref As String
        Try
            dsMenuDetl = New DataSet
            dsMenuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            If dsMenuDetl.Tables.Count > 0 AndAlso dsMenuDetl.Tables(0).Rows.Count > 0 Then
                With dsMenuDetl.Tables(0).Rows(0)
                    CurStrScrId = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = CStr(FnChkDBNull(.Item("MId"), "String").Trim + "|")
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strHref = CType(FnChkDBNull(.Item("link"), "String").Trim, String)
                    strMnuType = CType(FnChkDBNull(.Item("MnuType"), "String").Trim, String)
                    'For the Menu Type M bind the Links without Query string
                    If strMnuType = "M" Then
                        strPassHref = strHref
                    Else
                        strPassHref = strHref + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                                        "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                                        "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = CurStrScrId
                End With

                strIsScript = "<SCRIPT language='javascript'>FnLinkUp('" + strPassHref + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strIsScript)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Entity Col Frm Stor/to Storage"
    'Save the entCollection to storage
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrTmRefrence As String

            ' The session key is the screen id plus "EntColl", so each screen keeps its own entity
            ' array within one user session. Both branches end with that key holding ColnEntVar.
            StrTmRefrence = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(StrTmRefrence + "EntColl") Is Nothing Then
                Session.Add(StrTmRefrence + "EntColl", ColnEntVar)
            Else
                Session(StrTmRefrence + "EntColl") = ColnEntVar
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub

    'Get the entCollection from storage
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrTmRefrence As String

            StrTmRefrence = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' When nothing is stored for this screen, the array is rebuilt with default values.
            ' This happens on a first visit or after the keys were cleared by
            ' btnHdnErrMsg_ServerClick.
            If Session(StrTmRefrence + "EntColl") IsNot Nothing Then

                ColnEntVar = CType(Session(StrTmRefrence + "EntColl"), Collection())

            Else
                procInitEntVar()
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "DsFlds Frm Stor/to Storage"
    'Save the Dsflds to Storage
    Private Sub AsgnDsfldsintoSession()
        Try

            Dim StrTmRefrence As String

            StrTmRefrence = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(StrTmRefrence + "Dsflds") Is Nothing Then
                Session.Add(StrTmRefrence + "Dsflds", dsFlds)

            Else
                Session(StrTmRefrence + "Dsflds") = dsFlds
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Get the Dsflds from Storage
    Private Sub GetDsfldsFrmSession()
        Try

            Dim StrTmRefrence As String

            StrTmRefrence = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' Unlike the entity array, there is no fallback here. If the key is absent, dsFlds
            ' keeps whatever it already held.
            If Session(StrTmRefrence + "Dsflds") IsNot Nothing Then
                dsFlds = CType(Session(StrTmRefrence + "Dsflds"), DataSet)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub

   
#End Region

#End Region


#Region "Handle Sessions"
    'Set the language, business date and current date and read the screen type
    Private Sub ProcRefreshSessions()

        Try
            'Assign the lang from session

            If Not IsNothing(Session("evUsrBrwLang")) Then
                ' The user's browser language is used when it is present in the session. Otherwise
                ' the branch default language is used, and that value goes to the error-message
                ' lookup in the handlers.
                strlang = CType(Session("evUsrBrwLang"), String)
            Else
                strlang = CType(Session("evBrDefLangId"), String)
            End If

            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            sbDatePnl.InnerText = CType(Now.Date, String)

            ' Called with False: when the first "#" element of HdnDynTlBrChange differs from the
            ' current toolbar text, the history is parked in ViewState and the hidden field is
            ' cleared.
            FnRecModifyStatus(False)

            ' The SCRTYP query parameter sets the screen type. btnHdnErrMsg_ServerClick and
            ' FnRetSessionVar test it for "V".
            StrScrType = CStr(Request.QueryString("SCRTYP"))

          
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Bind session like screen title menu’s name, user details, branch details, bank name, date time
    Private Sub ProcAsgnEntValues()

        Try
            ' Copies positions 1 to 3 of the hidden value into the hidden menu and screen fields
            ' and the menu-path cell. The bank, company, product and user headers come from the
            ' session. Example: user "U1" with role "CLERK" shows "U1[CLERK]".
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = CStr(Session("evBnkName") & "-" & Session("evBrName"))
            LBLCmpName.Text = CStr(Session("evCmpName"))
            tdPrdDesc.InnerText = CStr(Session("evPrdDesc"))
            sbUsrPnl.InnerText = CStr(Session("evUsrId") & "[" & Session("evJobRole") & "]")
        Catch objException As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Screen Action"
    'Handle Draft Action
    Private Sub ProcDraftAction()
        Try
            Dim strFacReply As Object

            ' FnSaveValues returns element 0 of the reply from the data layer, and "-1" means
            ' success. Any other value makes the page show the message for the current toolbar
            ' action.
            strFacReply = FnSaveValues()
            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' On success the controls are refreshed from the returned dataset, and the action
                ' is pushed onto the front of the "#" history. For example, "F" in front of "M#"
                ' gives "F#M#". Both clear flags are set, and the message page is shown with code
                ' "F".
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                'Clear all fields and Close the screen
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If

        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle History Action
    Private Sub ProcGetHistoryAction()
        Try
            Dim strFacReply As Object
            ' FnGetHistoryValues runs the same fetch call as the other fetch functions. On success
            ' the fields stay filled, and the non-key fields are shown with
            ' FnShowNonKeyFlds(False, True). The buttons are enabled and focus goes to txtGetIt.
            strFacReply = FnGetHistoryValues()
            If strFacReply <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")

            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Get Draft Action
    Private Sub ProcGetDraftAction()
        Try
            Dim strFacReply As Object
            ' On a successful draft fetch, the non-key fields are shown with
            ' FnShowNonKeyFlds(True, True) and the buttons are enabled. No focus is set.
            strFacReply = FnGetDraftValues()
            If strFacReply <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub

    'Handle Unauthorised Get
    Private Sub ProcGetUnauthorised()
        Try
            Dim strFacReply As Object
            ' For an unauthorised record, the key and sub-key controls are disabled after loading.
            ' Only the buttons stay enabled, so the user can act on the record but cannot change
            ' which record is shown.
            strFacReply = FnGetUnauthorised()

            If strFacReply <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub

    'Handle Btn Approve
    Private Sub ProcApprovalAction()
        Try
            Dim strFacReply As Object
            ' Approve, Reject and Confirm all call FnSaveValues. They differ only in the code
            ' passed to FnShowMsgPage: "AP", "R" or "CN". Which action the data layer performs
            ' depends on the entity values sent with the call.
            strFacReply = FnSaveValues()
            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                'Clear all fields and Close the screen               
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Btn Reject
    Private Sub ProcRejectAction()
        Try
            Dim strFacReply As Object
            ' Same flow as ProcApprovalAction, but a successful save ends with message code "R".
            strFacReply = FnSaveValues()
            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                'Clear all fields and Close the screen
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Btn Confirm
    Private Sub ProcConfirmAction()
        Try
            Dim strFacReply As Object
            ' Same flow as ProcApprovalAction, but a successful save ends with message code "CN".
            strFacReply = FnSaveValues()
            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                'Update the control actions and history actions in the temporary field
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                'Clear all fields and Close the screen
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If

        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Btn Execute
    Private Sub ProcExecuteAction()
        Try
            Dim strFacReply As Object
            ' A successful execute does not refresh the controls, push the toolbar history or set
            ' the clear flags. It only marks HdnErrMsgTxt as "-1" and shows message code "E".
            strFacReply = FnExecuteValues()

            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                'Clear all fields and Close the screen
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    'Handle Btn Print
    Private Sub ProcPrintAction()
        Try
            Dim strFacReply As Object
            Dim drScrLvl As DataRow
            strFacReply = FnPrintValues()

            'if the bizlogic result is -1 then no error .
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                '************ SERVER SIDE REPORT PRINTING *********
                'Print the Report
                drScrLvl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' Row 0 of TBLCONTROLDEF is the single row that FnInitDataset creates, and its URL
                ' column is passed to the report generator. After printing, focus returns to the
                ' first control.
                ProcGenerateRpt(CStr(drScrLvl.Item("URL")))
                drScrLvl = Nothing
                '************ SERVER SIDE REPORT PRINTING *********
                FnFocusToFirstCtl()
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
    Private Sub ProcDeleteAction()
        Try
            Dim strFacReply As Object
            ' A successful delete refreshes the controls and pushes the history, but leaves the
            ' ViewState clear flags unchanged before showing message code "D".
            strFacReply = FnDeleteValues()
            'if the bizlogic result is -1 then no error 
            If strFacReply <> "-1" Then
                'Show the error message
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Clear all fields and Close the screen
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value

                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch objException As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
