Imports System.Web.UI


Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

#Region "Variables Declaration"


    '************* Procedure to Initialize the Collection variable  ****************
    Private Sub procInitEntVar()

        ' Builds the 24-slot entity array that FnRtnColValue reads and FnChangeColValues changes.
        ' Each slot is a Collection holding a value under the key INNERTEXT and its variable name
        ' under the key NAME, so lookups go by name and not by slot position. Values come from the
        ' session, from the pipe-separated hidden field (1 menu, 2 screen, 4 access rights), or
        ' start as fixed text. GetEntColFrmStorage calls this only when no array is stored for the
        ' current screen id.
        Try

            ' ReDim without Preserve drops any earlier array, so every slot is rebuilt. The bound
            ' 23 gives slots 0 to 23, which matches the last entry below.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session.Item("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session.Item("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session.Item("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session.Item("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ' For a hidden value such as "M1|S2|P|R", position 1 gives "M1" here and position 2
            ' below gives "S2".
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The operation tag starts as Z. FnGHUToolBarAction hands Get Draft, History and Get
            ' Unauthorised over to the add page only when this tag is V, so a freshly built array
            ' runs those actions on this page.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ' Blank slots still carry both keys. FnChangeColValues can therefore remove and re-add
            ' INNERTEXT, and FnRtnColValue returns empty text instead of failing.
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
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session.Item("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session.Item("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' The ASP.NET session id is stored as the unique id, so it stays the same for every
            ' request in one session.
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

            ' Throw with no argument rethrows the same exception with its original stack trace, as
            ' every Try block in this class does.
            Throw

        End Try

    End Sub
#End Region

#Region "Command Button Related Functionality"

    '************* Procedure To Open the Parent Screen **************
    Private Sub ProcBtnUp()

        Dim DsMenu As DataSet
        Dim StrLink, StrUrl, StrMnuType, StrScript, StrQryStrVal As String

        ' Finds the parent screen through ObjOmMgr.FnGetUpMenuDetl and opens it in the browser
        ' with a startup script that calls FnLinkUp. The first argument joins the screen id, the
        ' user id and the current time of day. Only the first returned row is used, and when there
        ' is no table or no row nothing is registered.
        Try

            DsMenu = New DataSet
            DsMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If DsMenu.Tables.Count > 0 AndAlso DsMenu.Tables(0).Rows.Count > 0 Then
                Dim DrMenu As DataRow
                DrMenu = DsMenu.Tables(0).Rows(0)

                ' The current hidden value is saved because the next lines overwrite it with the
                ' parent's menu id, screen id, path and rights, so that FnRetPageHdnVal can read
                ' the parent's parts while the URL is built.
                StrQryStrVal = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = Trim(FnChkDBNull(DrMenu("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("AccessRights"), "String"))

                StrLink = Trim(FnChkDBNull(DrMenu("link"), "String"))
                StrMnuType = Trim(FnChkDBNull(DrMenu("MnuType"), "String"))

                ' A row of menu type M links to its bare address. Any other type gets the parent's
                ' rights, menu id, screen id and path as ACR, MID, SCR and MPT. For example, link
                ' "P.aspx" with hidden value "M9|S9|Root|RW" gives
                ' "P.aspx?ACR=RW&MID=M9&SCR=S9&MPT=Root".
                If StrMnuType = "M" Then
                    StrUrl = StrLink
                Else
                    StrUrl = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                ' Restoring the value after the URL is built keeps this page on its own menu and
                ' screen. The session keys used by AsgnEntColintoStorage and the other storage
                ' methods depend on position 2 of this value.
                HdnPageQryStrVal.Value = StrQryStrVal
                DrMenu = Nothing

                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrUrl & "')</SCRIPT>"
                ' Page.RegisterStartupScript ignores a second script whose key is already
                ' registered in the request, so the keys UpMenu and CloseMenu keep the up and
                ' close scripts apart.
                RegisterStartupScript("UpMenu", StrScript)
            End If

        Catch ex As Exception

            Throw

        End Try

    End Sub

    '************* Procedure To Open the Top Screen **************
    Private Sub ProcBtnClose()

        Dim DsMenu As DataSet
        Dim StrLink, StrUrl, StrMnuType, StrScript, StrQryStrVal As String

        ' Follows the same steps as ProcBtnUp, but asks FnGetTopMenuDetl for the top screen
        ' instead of the parent. It uses the same FnLinkUp script under the key CloseMenu.
        Try

            DsMenu = New DataSet
            DsMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If DsMenu.Tables.Count > 0 AndAlso DsMenu.Tables(0).Rows.Count > 0 Then
                Dim DrMenu As DataRow
                DrMenu = DsMenu.Tables(0).Rows(0)

                StrQryStrVal = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = Trim(FnChkDBNull(DrMenu("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(DrMenu("AccessRights"), "String"))

                StrLink = Trim(FnChkDBNull(DrMenu("link"), "String"))
                StrMnuType = Trim(FnChkDBNull(DrMenu("MnuType"), "String"))

                If StrMnuType = "M" Then
                    StrUrl = StrLink
                Else
                    StrUrl = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = StrQryStrVal
                DrMenu = Nothing

                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrUrl & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrScript)
            End If

        Catch ex As Exception

            Throw

        End Try

    End Sub

#End Region
#Region "Subroutines Called On Page Load"

#Region "Position Entered Values To The App. Defined Collections"

    '***************************************************
    'Purpose:Procedure to Assign the entered values to the Collection and put collection session
    '        state object
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub AsgnEntColintoStorage()

        ' Stores the entity array under the screen id followed by EntColl, so screen S2 uses the
        ' key S2EntColl and each screen keeps its own copy across requests. FnGHUToolBarAction
        ' calls this before it redirects, so the add page reads the changed operation tag.
        Try

            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' Both branches end the same way, with the session entry set to the current array. An
            ' empty screen id gives the key EntColl.
            If Session(StrScrId & "EntColl") Is Nothing Then
                Session.Add(StrScrId & "EntColl", ColnEntVar)
            Else
                Session(StrScrId & "EntColl") = ColnEntVar
            End If

        Catch

            Throw

        End Try

    End Sub

    '***************************************************
    'Purpose:Procedure to Return the Collection from the sessionState Object and to Extract
    '        the values from the collection
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub GetEntColFrmStorage()

        ' Reads back the array stored by AsgnEntColintoStorage for this screen id. Only when none
        ' is stored does it build a fresh one, so the operation tag and the other values persist
        ' until the stored copy is replaced.
        Try

            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not Session(StrScrId & "EntColl") Is Nothing Then
                ' The stored object must be a Collection array. Anything else under this key makes
                ' CType throw.
                ColnEntVar = CType(Session(StrScrId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If

        Catch

            Throw

        End Try

    End Sub


#End Region

#Region "Fetch The Labels from Dataset"

    '*****************************************************
    ' Purpose : Procedure to Assign the values in to the Datasets Sessionstate object
    ' Input   : DsFlds - Dataset consists of field / proeprty values 
    ' Output  : Nil
    '*****************************************************
    Private Sub AsgnDsfldsintoSession()

        ' Stores dsFlds under the screen id followed by Dsflds, which is the key
        ' GetDsfldsFrmSession reads.
        Try

            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(StrScrId & "Dsflds") Is Nothing Then
                Session.Add(StrScrId & "Dsflds", dsFlds)
            Else
                Session(StrScrId & "Dsflds") = dsFlds
            End If

        Catch

            Throw

        End Try

    End Sub

    '*****************************************************
    ' Purpose : Procedure to Assign Dataset Sessionstate object to a Class Variable.
    ' Input   : Nil
    ' Output  : Nil
    '*****************************************************
    Private Sub GetDsfldsFrmSession()

        Try

            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' When nothing is stored, dsFlds is left as it was instead of being rebuilt, unlike
            ' the entity array. ProcPrintAction reads a table from dsFlds, so it must be set
            ' before a print.
            If Not Session(StrScrId & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(StrScrId & "Dsflds"), DataSet)
            End If

        Catch

            Throw

        End Try

    End Sub

#End Region

#Region "Sessio and Screen Values related objects are Refreshed"

    '******************************************************
    'Purpose:   Procedure to Refresh the Session Values
    'Input:     Nil
    'Output:    Nil
    '******************************************************
    Private Sub ProcRefreshSessions()

        Try

            ' The browser language wins. The branch default language is used only when the session
            ' holds no browser language.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' The date panel shows the server's current date, while the business date above comes
            ' from the session, so the two can differ.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType comes from the SCRTYP query value and is passed on when
            ' FnGHUToolBarAction redirects to the add page. It is Nothing when the query has no
            ' SCRTYP.
            StrScrType = Request.QueryString("SCRTYP")

        Catch

            Throw

        End Try

    End Sub

#End Region

#Region "Screen Displays Values from Previous Screen, Id,Name and Menu Path"

    '******************************************************
    'Purpose:   Procedure to Assign the Parent Menu Id, Screen Id, Menu Path to 
    '           Hidden fields
    'Input:     Nil
    'Output:    Nil
    '******************************************************
    Private Sub ProcAsgnEntValues()

        Try

            ' Positions 1 to 3 of the hidden value supply the menu id, screen id and menu path.
            ' Position 4, the access rights, is not displayed here.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' The header joins the bank and branch names with a hyphen. The user panel shows the
            ' user id with the job role in brackets, for example U1[TELLER].
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch

            Throw

        End Try

    End Sub

#End Region

#End Region

#Region "Tool Bar Related Functions"


    '**************************************************
    'Purpose:Procedure to handle the actions after Save 
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '**************************************************
    Private Sub ProcDraftAction()

        ' A return of "-1" from FnSaveValues means success. Any other value shows the message for
        ' the current toolbar code (ToolTxt) without the after-action step and stops, so the data
        ' reload and field clearing below happen only after a successful save.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnSaveValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            ' The action just run is added in front with a # separator. For example, ToolTxt F
            ' with an earlier value of G gives F#G.
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' Both ViewState flags ask for key and non-key fields to be cleared. The Get actions
            ' below set them to False so the loaded record stays on screen.
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            ' F selects ok-only buttons in FnShowMsgPage unless the message carries its own
            ' MSGBOXSET. True lets it add the FnAfterTBaction call when the message has a Process
            ' element.
            FnShowMsgPage("F", True)


        Catch

            Throw

        End Try

    End Sub
    '***************************************************
    'Purpose:Procedure to handle the actions after Get History
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcGetHistoryAction()

        ' Uses the same success test as ProcDraftAction, but with FnGetHistoryValues. On success
        ' the fetched record stays on screen, the buttons are enabled and focus moves to txtGetIt,
        ' the box FnGetIt reads. No message page is shown on success.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnGetHistoryValues()

            ' The message code passed is the trimmed toolbar code, for example H for history,
            ' which FnShowMsgPage maps to ok-only buttons.
            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")

        Catch
            Throw

        End Try

    End Sub
    '***************************************************
    'Purpose:Procedure to handle the actions after Get Draft
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcGetDraftAction()

        ' Differs from ProcGetHistoryAction only in the first argument to FnShowNonKeyFlds and in
        ' leaving focus where it was.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnGetDraftValues()

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch

            Throw

        End Try

    End Sub
    Private Sub ProcGetUnauthorised()

        ' Differs from the history action in two ways: it passes False twice to FnShowNonKeyFlds,
        ' and it also disables the key and sub-key controls after the record loads.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnGetUnauthorised()

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")

        Catch
            Throw

        End Try

    End Sub
    Private Sub ProcApprovalAction()

        ' Runs the same save and follow-up as ProcDraftAction. Only the message code differs: AP,
        ' which FnShowMsgPage also treats as an ok-only message.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnSaveValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)


        Catch
            Throw
        End Try

    End Sub
    
    '***************************************************
    'Purpose:Procedure to Render Print Report
    'Input:    DsFlds - Dataset cosists of field names and Property values
    'Returns:  Nil
    '***************************************************
    Private Sub ProcPrintAction()

        ' On any result other than "-1" the message is shown. Otherwise the report address is
        ' taken from the URL column of the first TBLCONTROLDEF row in dsFlds and passed to
        ' ProcGenerateRpt, and focus then moves to the first control. A missing or empty table
        ' raises an error, which the Catch rethrows.
        Try
            Dim PrtRetstatus As Object

            PrtRetstatus = FnPrintValues()

            If PrtRetstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                Dim DrCntrls As DataRow
                DrCntrls = dsFlds.Tables("TBLCONTROLDEF").Rows(0)


                ProcGenerateRpt(DrCntrls.Item("URL"))

                DrCntrls = Nothing

                FnFocusToFirstCtl()
            End If

        Catch

            Throw

        End Try

    End Sub
    '***************************************************
    'Purpose:Procedure to handle the actions after Delete
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcDeleteAction()

        ' Uses FnDeleteValues with the same success test. Unlike the save-based actions, it does
        ' not set the clear-field ViewState flags, so they keep their earlier values. The message
        ' code D gives ok-only buttons.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnDeleteValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)
        Catch
            Throw
        End Try

    End Sub
    '***************************************************
    'Purpose:Procedure to handle the actions after Confirm 
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcConfirmAction()

        ' Runs the same save steps as ProcDraftAction with the message code CN. Without a
        ' MSGBOXSET, FnShowMsgPage shows yes/no buttons and an extra information text when
        ' blnHasChildPage is set, and ok only otherwise.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnSaveValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)

        Catch
            Throw

        End Try

    End Sub

    '***************************************************
    'Purpose:Procedure to handle the actions after Execute 
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcExecuteAction()

        ' FnExecuteValues is followed directly by the message, without FnRetriveFromDs,
        ' HdnDynTlBrChange or the ViewState flags. With code E, FnShowMsgPage reloads the data
        ' itself instead of showing a dialog when MSGVALUE is empty. It shows yes/no buttons when
        ' the message has a BRExceptions element.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnExecuteValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)

        Catch

            Throw

        End Try

    End Sub

    '***************************************************
    'Purpose:Procedure to handle the actions after Reject 
    '        operation is performed
    'Input:    Nil
    'Returns:  Nil
    '***************************************************
    Private Sub ProcRejectAction()

        ' Runs the same save steps as ProcDraftAction with the message code R, which FnShowMsgPage
        ' shows with ok-only buttons.
        Try

            Dim Ret_Status As Object
            Ret_Status = FnSaveValues() 'Checking whether the DB is Updated with the Values of the Screen  

            If Ret_Status <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)


        Catch

            Throw

        End Try

    End Sub
#End Region

End Class
