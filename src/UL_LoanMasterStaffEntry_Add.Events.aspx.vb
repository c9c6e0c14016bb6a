Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request. An empty user id sends the browser to the login page. A menu-access
    ''' denial shows a message and stops. On first load, the entry values, dataset fields, captions
    ''' and schema are built; on postback, they are restored. Both paths end by saving the entry
    ''' collection and dataset fields back to storage, but any early Exit Sub skips that save.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim StrSessionExp As String
            Dim StrArrMnuAccess() As String
            Dim StrScript As String
            Dim objXmlCap As XmlDocument
            Dim RetVal As Object
            ' The timeout is converted from minutes to milliseconds, so a 20-minute session gives
            ' 20 * 60 * 1000 = 1,200,000 before FnSessionEnded runs in the browser. It is
            ' registered before the login check so every response carries it.
            StrSessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrSessionExp)
            ' With no user id, only a login-redirect script is registered and nothing else in the
            ' page is initialised.
            If Session("evUsrId") = "" Then
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrScript)
                Exit Sub
            End If
            ' IsChildPage is worked out once on first load and read back from ViewState on
            ' postbacks, so the ViewState key must be kept in step with FnVerifyChildPage.
            If Not (IsPostBack) Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            ' UNQID is the session id; the access check, the audit row and the unauthorised lookup
            ' all pass it.
            Session("UNQID") = Session.SessionID
            ' The menu id is position 1 of HdnPageQryStrVal. The timestamp is the formatted date,
            ' two spaces, then the time of day.
            StrArrMnuAccess = objSecurity.FuncisMnuValid(CStr(Session("UNQID")), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), CStr(Session("evBrId")), CStr(Session("evJobRole")), StrErrMsg)
            ' Any first element other than "-1" is treated as a denial, with the message text in
            ' the second element.
            If Not (StrArrMnuAccess(0) = "-1") Then
                ' On the first denial the flag is set and the message is shown with action "PB".
                ' When the flag is already "True", the page goes up through ProcBtnUp instead;
                ' btnHdnErrMsg clears the flag on the same path.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = StrArrMnuAccess(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' A screen type handed over in session is moved into ViewState and the hidden field,
            ' then blanked, so it is applied to one page only.
            If Session("evScrType") <> Nothing And Not (Trim(Session("evScrType")) = "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not (IsPostBack) Then
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' An operation tag starting with "V" means view mode. View mode reloads the
                ' dataset fields kept in session instead of starting a new dataset.
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                ' The caption XML is filled with values, then shared with objOMan and kept in
                ' ViewState, because postbacks skip this branch and read it back at the postback
                ' branch below.
                StrXmlCaption = FnXMLforCaption()
                objXmlCap = New XmlDocument
                objXmlCap.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objXmlCap)
                StrXmlCaption = objXmlCap.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Format(TTDLSODte.Text, Global_asax.DateFormat)
                Format(TTDLonDte.Text, Global_asax.DateFormat)
                Format(TTDLonExpyDte.Text, Global_asax.DateFormat)
                Format(TTDPrinRecStrtDte.Text, Global_asax.DateFormat)
                Format(TTDIntRecStrtDte.Text, Global_asax.DateFormat)
                FnFillcombo(CBOVehType, "VEHTYPE")
                FnFillcombo(CBORecType, "RECTYPE")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is set by btnGetIt, BtnParent or a message dismissal on an earlier
                ' request, and is removed here so it acts once.
                If Not (Session("BtnTriggered") Is Nothing) Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        StrScript = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrScript = "" Then
                            Exit Sub
                        Else
                            FnChangeColValues("evOprtnTag", StrScript, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' The screen-keyed dataset fields are copied to the plain "Dsflds" key
                            ' for the task and toolbar calls. They are then taken back into dsFlds
                            ' and the key is removed, so the copy lasts only for this block.
                            Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                            FnExecuteTask(False)
                            FnRetriveFromDs()
                            ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                            FnToolbarActions(ToolTxt.Value, True)
                            dsFlds = Session("Dsflds")
                            Session.Remove("Dsflds")
                            FnRetriveFromDs()
                        End If
                    End If
                End If
                ' For non-view modes, a child page shows the parent button and rebuilds its
                ' dataset from session variables. A top-level page shows Close and cancels when no
                ' toolbar action ("Z" or empty) is pending.
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If
                    RetVal = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" on success. Any other value shows a message
                    ' keyed by the first letter of the operation tag, and sets IsFromPostBack so
                    ' that dismissing it goes up a page.
                    If Not RetVal = "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current toolbar action is prefixed to the hidden value with "#"; for
                    ' example, "A" and "X" give "A#X".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' Postbacks reuse the caption and schema kept in ViewState on first load, so
                ' objOMan gets the same values without rebuilding them.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Saved on every request that reaches here, because the next request reads them back
            ' through GetEntColFrmStorage and GetDsfldsFrmSession.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNOprbrid.Value = CStr(Session("evBrId"))
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the event handlers. It queues the pending task and OM task scripts and always
    ''' adds fnOnProcessEnd, so the browser can end its processing state.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim StrOnPRe As String
            Dim StrPageID As String
            StrPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The parent action and CALLED keys for this screen have already been read during
            ' Page_Load, so on first load they are removed here to stop them being applied again.
            If Not (IsPostBack) Then
                If Not (Session(StrPageID & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(StrPageID & "PrntTlBarAXN")
                End If
                If Not (Session(StrPageID & "CALLED") Is Nothing) Then
                    Session.Remove(StrPageID & "CALLED")
                End If
            End If
            ' FnExecuteTask is skipped when a handler has already registered the ExecuteTask
            ' script on this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            StrOnPRe = "<script language=JavaScript>"
            StrOnPRe = StrOnPRe & "fnOnProcessEnd();<"
            StrOnPRe = StrOnPRe & "/script>"
            RegisterStartupScript("OnProcessEnd", StrOnPRe)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar action letter comes from the ToolTxt hidden field, which is set on the client
    ''' before the hidden button posts back.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim RetVal As Object
            ' The attribute is added again on each click; it has no effect on this server-side
            ' call.
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            RetVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' A result other than "-1" shows the message. IsFromEvent is set to "True#btnHidden",
            ' which btnHdnErrMsg later splits into "True" and the control that gets focus.
            If Not RetVal = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is registered as a startup script exactly as stored, so it
            ' must already be a complete script block.
            If Not (FnRtnColValue("evOMSplValue") = "") Then
                Dim StrVal As String
                StrVal = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrVal)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the get-draft, history and unauthorised actions. FnGHUToolBarAction reads the letter
    ''' from ToolTxt itself.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" in the message hidden field resets both the current and previous toolbar actions
            ' to "Z" instead of running the action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The BtnParent flag is read by Page_Load on the next first load, which then replays the
    ''' parent's toolbar action.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' FnGetIt sets BtnTriggered to "btnGetIt" only when a target screen is found.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user answers a message popup, with the answer in HdnErrMsgvalue. The branch
    ''' taken depends on the message XML and flags set by the request that showed the popup.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim MsgValue As String
        Dim strMultilineTask() As String
        Dim blnHasProcess As Boolean
        Try
            blnHasProcess = False
            MsgValue = HdnErrMsgvalue.Value
            ' "Y" to a business-rule confirmation reruns the previous toolbar action with override
            ' allowed. It passes True as the from-message flag, so no second audit row is written.
            If MsgValue = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' After an access denial or a failed page init, the page goes up. A child page
                ' marks BtnUp for the next load, and the screen-keyed entry and dataset storage is
                ' cleared.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    Dim StrCombinedID As String
                    StrCombinedID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(StrCombinedID & "EntColl") = Nothing
                    Session(StrCombinedID & "Dsflds") = Nothing
                    Exit Sub
                ElseIf Not (IsNothing(Me.ViewState("IsFromEvent"))) Then
                    strMultilineTask = Me.ViewState("IsFromEvent").Split("#")
                    ' For example, "True#btnHidden" splits into two parts: the flag becomes "True"
                    ' and focus goes to btnHidden. "False" alone keeps "False".
                    Select Case strMultilineTask.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = strMultilineTask(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = strMultilineTask(0)
                            SetFocus(strMultilineTask(1))
                    End Select
                End If
                ' Messages raised by a UI event leave the toolbar as it is; only the flag is
                ' reset, in the Else branch.
                If Not Me.ViewState("IsFromEvent") = "True" Then
                    ' For a check action with a Process message, "N" cancels. Any other answer on
                    ' a page with a child page makes "M" the action to restore, and saves the
                    ' current operation tag.
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If MsgValue = "N" Then
                                blnHasProcess = True
                            Else
                                If blnHasChildPage Then
                                    Me.ViewState("OprtnTagTemp") = CStr(FnRtnColValue("evOprtnTag"))
                                    Me.ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    If blnHasProcess Then
                        Me.ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    Else
                        ' A view-type screen whose previous action was "V" is switched to "Z" and
                        ' that action is run before the restore below.
                        If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                            Me.ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                            FnToolbarActions(Me.ViewState("PreTBAction"), True)
                        End If
                    End If
                    ' The operation tag and ToolTxt are set to PreTBAction on every non-event
                    ' path, so it must hold a valid action letter by this point.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the page-level references at the end of each request. Anything needed later must
    ''' already be in ViewState or session by now, as the Load handler arranges.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = Nothing
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
