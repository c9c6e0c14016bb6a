Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

    ' The template methods this page lacked, written after UL_SARFAESI_Add with this page's controls.
#Region "Page Load:"
    ''' <summary>
    ''' Runs in a fixed order on every request: register the client timeout script, send users with
    ''' no session login to the login page, settle whether the page is a child, check menu rights,
    ''' pick up a handed-over screen type and restore entity values. It then either builds the
    ''' screen on a first load, or restores the caption XML, schema and dataset on a postback.
    ''' Entity values must be restored before anything calls FnRtnColValue, which the view check and
    ''' the parent hand-off below rely on.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Dim strscript As String
            ' Session.Timeout is in minutes and setTimeout wants milliseconds, so a 20-minute
            ' timeout fires the client handler after 20 * 60 * 1000 = 1,200,000 ms.
            strscript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", strscript)
            ' VB compares Nothing equal to an empty string, so a missing user id also sends the
            ' browser to the login page, and nothing else on the page runs.
            If Session("evUsrId") = "" Then
                Dim strScrpt As String
                strScrpt = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strScrpt)
                Exit Sub
            End If
            ' IsChildPage is kept in ViewState across postbacks, so it is read back here rather
            ' than worked out again.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If
            ' The session id is copied into UNQID on every request and passed as the first
            ' argument to the menu check and the audit insert below.
            Session("UNQID") = Session.SessionID
            ' Element 0 is "-1" when the menu is allowed for this user, branch and job role; any
            ' other value carries the message text in element 1.
            Dim MnuValid() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If Not MnuValid(0) = "-1" Then
                ' The first refusal shows the message and sets the flag. A later pass with the
                ' flag already set goes up to the parent instead of showing the message again.
                If ViewState("IsFromPostBack") = "True" Then ProcBtnUp() : Exit Sub
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = MnuValid(1)
                ' "PB" is passed as the action code here, unlike the init-failure path below,
                ' which passes the first letter of the operation tag.
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            ' The screen type is handed over once through the session and cleared at once, so it
            ' does not carry over to the next page that reads it.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                ' The hidden field mirrors the screen type kept in ViewState, so the browser side
                ' sees the same value.
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' The entity values must be back from storage before FnRtnColValue is read at the view
            ' check below, so this call comes ahead of the first-load branch.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If IsPostBack = False Then
                If IsChildPage = False Then
                    ' On a top-level page BtnParent is hidden for good. BtnClose is hidden here
                    ' for every page and is shown again below only on a top-level page not opened
                    ' for viewing.
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' A tag starting with "V" means an existing record is opened for viewing, so its
                ' fields come from the session instead of a fresh dataset.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()
                ' The caption XML and dataset schema are built only on the first load and kept in
                ' ViewState; postbacks restore them from there.
                StrXmlCaption = FnXMLforCaption()
                ' The caption XML goes through an XmlDocument so ProcAsgnValToCaptn can change it
                ' in place. Its InnerXml is then the text handed to objOMan and stored.
                Dim doc As New XmlDocument
                doc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(doc)
                StrXmlCaption = doc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                ' GetXmlSchema describes whichever dataset the branch above left in dsFlds, the
                ' fresh one from FnInitDataset or the one read from the session in view mode.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                ' The audit record is written once per first load with the date alone, unlike the
                ' menu check, which adds the time of day.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                Format(TTDDateOfReivew.Text, Global_asax.DateFormat)
                Format(TTDDateOfAvailment.Text, Global_asax.DateFormat)
                Format(TTDAsOnDate.Text, Global_asax.DateFormat)
                ' The combo list is filled before any FnRetriveFromDs call below, because that
                ' method selects the stored value with FindByValue, which finds nothing in an
                ' empty list.
                FnFillcombo(CBOSubmissonBCSEUC, "SUBMIT")
                Format(TTDDateOfSubMission.Text, Global_asax.DateFormat)
                Format(TTDDateOfPostSanction.Text, Global_asax.DateFormat)
                Format(TTDNewReviewDateOn.Text, Global_asax.DateFormat)
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()
                ' BtnTriggered is set just before leaving a child page. It is removed before
                ' acting on it so a later reload does not replay the same action.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        ' A btnGetIt marker runs FnGetItAction once on this first load, and the
                        ' marker is gone before the action runs.
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim PrntScrAct As String
                        ' This page's prefix, taken from the hidden query value, keys the parent's
                        ' last toolbar action. When it is empty, loading stops here and the
                        ' storage steps at the end of the method are skipped.
                        PrntScrAct = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If PrntScrAct = "" Then Exit Sub
                        ' The stored toolbar action becomes the operation tag before the entity
                        ' values and the dataset are read back from the session.
                        FnChangeColValues("evOprtnTag", PrntScrAct, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's dataset is copied to a plain key first, because the task
                        ' and toolbar steps below run in between. It is reloaded from that copy
                        ' afterwards and the plain key is then removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ' This is the same key read into PrntScrAct above. It stays in the session
                        ' until Page_PreRender removes it, so both reads give the same action.
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        ' dsFlds has just been replaced by the saved copy, so this second fill
                        ' shows that copy's values, not those left behind by the task and toolbar
                        ' steps.
                        FnRetriveFromDs()
                    End If
                End If
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage = True Then
                        ' A child page starts from a fresh dataset and then takes the values
                        ' FnRetSessionVar supplies.
                        BtnParent.Visible = True : FnInitDataset() : FnRetSessionVar()
                    Else
                        ' A top-level page with no toolbar action, or with "Z", starts in the
                        ' cancelled (idle) state.
                        BtnClose.Visible = True : If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If
                    Dim blnIsError
                    blnIsError = FnPageInitFuncs()
                    ' "-1" means the init functions passed. Any other value shows the message, and
                    ' the IsFromPostBack flag makes its acknowledgement go up a level.
                    If Not blnIsError = "-1" Then ViewState("IsFromPostBack") = "True" : FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False) : Exit Sub
                    ' The controls are filled only after the init functions have passed, so a
                    ' failed init leaves them as they were.
                    FnRetriveFromDs()
                    ' The current toolbar action is put in front, so "A" with an old value "M"
                    ' becomes "A#M".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ' The task group in force after loading is kept under DefaultOMTask.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If

            Else
                ' On a postback the caption XML and schema come from ViewState, and the entity
                ' values and dataset come from the session. Nothing is rebuilt.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Entity values and the dataset are written back on every path that reaches this
            ' point. The early exits above leave the stored copies unchanged.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ' Every handler in this file ends the same way: it publishes the exception, builds a
            ' message in the current language, keeps it in the session for the error page and
            ' redirects there.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page Pre Render Actions:"
    ''' <summary>
    ''' Runs after Page_Load and any button handler of the same request, so it sees the state they
    ''' leave. It emits the task script unless one is already registered and restarts the task group
    ''' kept in ViewState. It always closes with a call to fnOnProcessEnd in the browser.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strSrpt As String
            Dim strPrevModAction As String
            ' The second part of the hidden query value is the same prefix Page_Load uses to build
            ' the parent hand-off keys.
            strPrevModAction = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If IsPostBack = False Then
                ' The parent hand-off keys are used only on the first load and are cleared here,
                ' after Page_Load has read them.
                If Not Session(strPrevModAction & "PrntTlBarAXN") Is Nothing Then Session.Remove(strPrevModAction & "PrntTlBarAXN")
                If Not Session(strPrevModAction & "CALLED") Is Nothing Then Session.Remove(strPrevModAction & "CALLED")
            End If
            ' When a handler already registered the task script, running the task again would emit
            ' it twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            ' VB compares a missing value equal to an empty string here, so an absent or empty
            ' group skips the call.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            strSrpt = "<script language=JavaScript>"
            ' The pieces join into "<script language=JavaScript>fnOnProcessEnd();</script>". A
            ' second registration under the same key in one request is ignored.
            strSrpt = strSrpt & "fnOnProcessEnd();<"
            strSrpt = strSrpt & "/script>"
            RegisterStartupScript("OnProcessEnd", strSrpt)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page Tool Bar Action:"

    ''' <summary>
    ''' The hidden button carries the toolbar choice in ToolTxt. The trimmed value is passed with
    ''' False, while the replays in Page_Load and btnHdnErrMsg pass True.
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
#End Region

#Region "Page Button Action:"
#Region "To Fire Rules based on the actions defined in OMTaskGroup HTML Attribute:"
    ''' <summary>
    ''' Runs the rules tied to btnHidden's server click. On success it refreshes the controls from
    ''' the dataset before FnAssgnSessValFrmOM and the optional special script run.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim RetVal As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' "-1" means the rules passed. On any other result, the "True#btnHidden" marker tells
            ' the message handler that the message came from this event and where focus goes
            ' afterwards.
            If Not RetVal = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' The special value is registered as it stands, so it must already be a complete
            ' script block.
            If Not FnRtnColValue("evOMSplValue") = "" Then
                Dim strscript As String
                strscript = FnRtnColValue("evOMSplValue")
                ' The key "btnHidden" differs from "ExecuteTask", so this script does not stop
                ' Page_PreRender from running the task.
                RegisterStartupScript("btnHidden", strscript)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To renavigate page again based on Tool Bar click and Post Backs etc:"
    ''' <summary>
    ''' An error answer of "1" takes the reset path. Any other value hands the trimmed toolbar value
    ''' to FnGHUToolBarAction.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets both the current and the previous toolbar action to "Z" before the page
            ' returns to its earlier action.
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
#End Region
#Region "To fire the Event when Parent Button is Clicked:"
    ''' <summary>
    ''' On the parent's next first load, this marker restores the parent's saved toolbar action and
    ''' dataset from the keys under its prefix.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The flag is set after ProcBtnUp. The parent page picks it up on its next first load.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To fire the Event when Close Button is Clicked:"
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To fire the Event when btnGetIt Button is Clicked:"
    ''' <summary>
    ''' The btnGetIt marker in the session leads to FnGetItAction on a first load. This click calls
    ''' FnGetIt directly.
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
#End Region
#End Region

#Region "Code for Posting Error Message to Page using Hidden Button"
    ''' <summary>
    ''' Handles the answer the message page posts back in HdnErrMsgvalue. The checks run in a fixed
    ''' order, and each of the first two ends the handler: an accepted business-rule override, then
    ''' a load-time refusal. After these come event messages, which only clear their marker. Last
    ''' are all other messages, which set the operation tag and toolbar back to the action that was
    ''' pending before the message.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnCancelErrMsg As Boolean = False
            Dim ErrMsgVal As String = HdnErrMsgvalue.Value
            ' A "Y" answer to a business-rule exception allows the override and repeats the action
            ' that was pending before the message.
            If ErrMsgVal = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                ' The override flag is a page field that Page_Unload resets, so it holds only for
                ' the repeat made in this request.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer keeps a later postback from reading the same Y.
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' This message came from a load-time refusal. The acknowledgement goes up a level and
            ' drops this page's stored entity values and dataset, so they are not reused.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                ' Only a child page leaves the BtnUp marker, which the parent's first load treats
                ' like BtnParent.
                If IsChildPage = True Then Session("BtnTriggered") = "BtnUp"
                ' Resetting the flag to False means a later refusal in Page_Load shows its message
                ' again instead of going straight up.
                ViewState("IsFromPostBack") = "False"
                Dim strForegr As String
                strForegr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                ' The keys are the page prefix followed by EntColl and Dsflds, the same form
                ' Page_Load uses to read the parent's dataset.
                Session(strForegr & "EntColl") = Nothing
                Session(strForegr & "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(ViewState("IsFromEvent")) Then
                ' A marker such as "True#btnHidden" splits into the flag "True" and the control
                ' that gets focus again.
                Dim RetVals() As String = ViewState("IsFromEvent").Split("#")
                ' Case 1 covers a marker without "#", such as "True". A marker with two or more
                ' "#" matches no case and is left whole, so it will not equal "True" below.
                Select Case RetVals.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = RetVals(0)
                    Case 2
                        ViewState("IsFromEvent") = RetVals(0)
                        SetFocus(RetVals(1))
                End Select
            End If

            ' Messages raised by an event only clear the flag. Toolbar state is restored only for
            ' the other messages.
            If Not ViewState("IsFromEvent") = "True" Then
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                        ' On a "C" action with a process message, "N" cancels. Any other answer on
                        ' a page with child pages keeps the current tag and makes "M" the action
                        ' to return to.
                        If ErrMsgVal = "N" Then
                            blnCancelErrMsg = True
                        Else
                            If blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                End If

                ' The controls are refilled from the dataset before a cancel or a view reset acts
                ' on them.
                FnRetriveFromDs()
                If blnCancelErrMsg = True Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                Else
                    ' Leaving a view screen that came from a view action resets it to the idle "Z"
                    ' state.
                    If StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                End If
                ' Whatever branch ran above, the operation tag and toolbar are set to the action
                ' that was pending before the message.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                ' ToolTxt already holds the pending action when the record status is refreshed and
                ' FnChangeToPreTBAction runs.
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
            End If

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page UnLoad:"
    ''' <summary>
    ''' Resets the page's fields at the end of each request, including the dataset, the helper
    ''' objects and flags such as blnAllowOverride and IsChildPage; Boolean fields become False.
    ''' What the next request needs comes back from ViewState and the session, not from these
    ''' fields.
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
            ObjTHEMEPROCBS = Nothing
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
#End Region

    ''' <summary>
    ''' Builds a new DataSet named DETAIL with three tables, each holding one row: TBLCONTROL for
    ''' the form fields, TBLCONTROLDEF for four hidden page values and TBLOMTASK for control states.
    ''' The row is added before the columns, so every cell starts as DBNull, which FnRetriveFromDs
    ''' handles through FnChkDBNull. The schema is kept in ViewState on the first load.
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim dtrowTBLCONTROL As DataRow
            Dim dtrowTBLCONTROLDEF As DataRow
            Dim dtrowTBLOMTASK As DataRow
            Dim dtcolTBLCONTROL As DataColumnCollection
            Dim dtcolTBLCONTROLDEF As DataColumnCollection
            Dim dtcolTBLOMTASK As DataColumnCollection

            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("TBLCONTROL")
            dtrowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtrowTBLCONTROL)
            dtcolTBLCONTROL = dsFlds.Tables("TBLCONTROL").Columns
            With dtcolTBLCONTROL
                ' FnAssignToDataset and FnRetriveFromDs match these column names as strings,
                ' spellings such as DateOfReivew and ToTalDue included, so a renamed or added
                ' column must change in all three methods.
                .Add("SlNo", Type.GetType("System.String"))
                .Add("DateOfReivew", Type.GetType("System.String"))
                .Add("LoanReferenceNo", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("NameOfTheParty", Type.GetType("System.String"))
                .Add("NameOfGuarantor", Type.GetType("System.String"))
                .Add("LineOfActivity", Type.GetType("System.String"))
                .Add("LSONo", Type.GetType("System.String"))
                .Add("LoanAmount", Type.GetType("System.String"))
                .Add("DateOfAvailment", Type.GetType("System.String"))
                .Add("AsOnDate", Type.GetType("System.String"))
                .Add("BalOs", Type.GetType("System.String"))
                .Add("ToTalDue", Type.GetType("System.String"))
                .Add("GroupLiability", Type.GetType("System.String"))
                .Add("RepaymentPerformance", Type.GetType("System.String"))
                .Add("SubmissonBCSEUC", Type.GetType("System.String"))
                .Add("DateOfSubMission", Type.GetType("System.String"))
                .Add("ComplianceOfLSOCondition", Type.GetType("System.String"))
                .Add("DateOfPostSanction", Type.GetType("System.String"))
                .Add("NameOfMortgagor", Type.GetType("System.String"))
                .Add("DescriptionOfProperty", Type.GetType("System.String"))
                .Add("Value", Type.GetType("System.String"))
                .Add("TypeOfMortgage", Type.GetType("System.String"))
                .Add("CreditRating", Type.GetType("System.String"))
                .Add("PresentStatusTheProject", Type.GetType("System.String"))
                .Add("GeneralRemarks", Type.GetType("System.String"))
                .Add("NewReviewDateOn", Type.GetType("System.String"))
                .Add("FinancialResultForLst3Yrs_GrdXml", Type.GetType("System.String"))
                .Add("FinancialResultForLst3Yrs_TotXml", Type.GetType("System.String"))
                .Add("FinancialResultForLst3Yrs_DelRows", Type.GetType("System.String"))
                ' The grid record count is the only Int32 column, and FnRetriveFromDs reads it
                ' back with the Int32 conversion.
                .Add("FinancialResultForLst3Yrs_GridRecCnt", Type.GetType("System.Int32"))
                .Add("HDNOprBrID", Type.GetType("System.String"))
                .Add("HdnMenuID", Type.GetType("System.String"))
                .Add("FinYear", Type.GetType("System.String"))
                .Add("SalesTurnOver", Type.GetType("System.String"))
                .Add("Purchases", Type.GetType("System.String"))
                .Add("GrossProfit", Type.GetType("System.String"))
                .Add("NetProfit", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtrowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrowTBLCONTROLDEF)
            dtcolTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtcolTBLCONTROLDEF
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLOMTASK")
            dtrowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtrowTBLOMTASK)
            dtcolTBLOMTASK = dsFlds.Tables("TBLOMTASK").Columns
            ' Every control-state column is a string. FnAssignToDataset clears this table through
            ' ProcClearOMTaskDS, and FnRetriveFromDs reads it through FnGetOMTaskGroup.
            With dtcolTBLOMTASK
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch ex As Exception
            ' Throw with no argument rethrows the same exception, so the calling event handler's
            ' catch publishes it and redirects.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the form controls into row 0 of TBLCONTROL and the hidden page values into row 0 of
    ''' TBLCONTROLDEF, the reverse of FnRetriveFromDs. Each table first gets a row if it has none,
    ''' so Rows(0) can be written even on a dataset restored empty. The task table only gets its row
    ''' and is then cleared by ProcClearOMTaskDS.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim drowTBLCONTROL As DataRow
            Dim drowTBLCONTROLDEF As DataRow
            Dim drowTBLOMTASK As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("SlNo") = TXTSlNo.Text.ToString
                .Item("DateOfReivew") = TTDDateOfReivew.Text.ToString
                .Item("LoanReferenceNo") = TXTLoanReferenceNo.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("NameOfTheParty") = TXTNameOfTheParty.Text.ToString
                .Item("NameOfGuarantor") = TXTNameOfGuarantor.Text.ToString
                .Item("LineOfActivity") = TXTLineOfActivity.Text.ToString
                .Item("LSONo") = TXTLSONo.Text.ToString
                .Item("LoanAmount") = TXTLoanAmount.Text.ToString
                .Item("DateOfAvailment") = TTDDateOfAvailment.Text.ToString
                .Item("AsOnDate") = TTDAsOnDate.Text.ToString
                .Item("BalOs") = TXTBalOs.Text.ToString
                .Item("ToTalDue") = TXTToTalDue.Text.ToString
                .Item("GroupLiability") = TXTGroupLiability.Text.ToString
                ' The two multi-line fields are stored encoded, and FnRetriveFromDs decodes them,
                ' so both ends must change together.
                .Item("RepaymentPerformance") = objEncoder.Encode(MULRepaymentPerformance.Text.ToString)
                ' The stored value is the one FnRetriveFromDs later looks up with FindByValue to
                ' reselect the item.
                .Item("SubmissonBCSEUC") = CBOSubmissonBCSEUC.SelectedItem.Value
                .Item("DateOfSubMission") = TTDDateOfSubMission.Text.ToString
                .Item("ComplianceOfLSOCondition") = TXTComplianceOfLSOCondition.Text.ToString
                .Item("DateOfPostSanction") = TTDDateOfPostSanction.Text.ToString
                .Item("NameOfMortgagor") = TXTNameOfMortgagor.Text.ToString
                .Item("DescriptionOfProperty") = TXTDescriptionOfProperty.Text.ToString
                .Item("Value") = TXTValue.Text.ToString
                .Item("TypeOfMortgage") = TXTTypeOfMortgage.Text.ToString
                .Item("CreditRating") = TXTCreditRating.Text.ToString
                .Item("PresentStatusTheProject") = TXTPresentStatusTheProject.Text.ToString
                .Item("GeneralRemarks") = objEncoder.Encode(MULGeneralRemarks.Text.ToString)
                .Item("NewReviewDateOn") = TTDNewReviewDateOn.Text.ToString
                ' The grid's state is split over four columns: its row XML, totals XML, deleted
                ' rows and record count. FnRetriveFromDs sets all four back on the grid.
                .Item("FinancialResultForLst3Yrs_GrdXml") = GRDFinancialResultForLst3Yrs.GetGridXml
                .Item("FinancialResultForLst3Yrs_TotXml") = GRDFinancialResultForLst3Yrs.GetTotXml
                .Item("FinancialResultForLst3Yrs_DelRows") = GRDFinancialResultForLst3Yrs.GetDelRows
                .Item("FinancialResultForLst3Yrs_GridRecCnt") = GRDFinancialResultForLst3Yrs.GetRecCnt
                .Item("HDNOprBrID") = HDNOprBrID.Value.ToString
                .Item("HdnMenuID") = HDNHdnMenuID.Value.ToString
                .Item("FinYear") = TXTFinYear.Text.ToString
                .Item("SalesTurnOver") = TXTSalesTurnOver.Text.ToString
                .Item("Purchases") = TXTPurchases.Text.ToString
                .Item("GrossProfit") = TXTGrossProfit.Text.ToString
                .Item("NetProfit") = TXTNetProfit.Text.ToString
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnRetriveFromDs()
        Try
            ' The status bar is filled from entity values, not from the dataset, so it shows the
            ' entity's state even when the dataset is fresh.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim DR, DRD, DROMT, DRControlRow, DRControlDefRow As DataRow

            ' Each table gets an empty row if it has none, so Rows(0) below always exists. The
            ' cells of such a row are DBNull, and FnChkDBNull turns them into values for the
            ' controls.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            DRControlRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            With DRControlRow
                TXTSlNo.Text = FnChkDBNull(DRControlRow("SlNo"), "String")
                TTDDateOfReivew.Text = FnChkDBNull(DRControlRow("DateOfReivew"), "String")
                TXTLoanReferenceNo.Text = FnChkDBNull(DRControlRow("LoanReferenceNo"), "String")
                TXTBrID.Text = FnChkDBNull(DRControlRow("BrID"), "String")
                TXTPrdID.Text = FnChkDBNull(DRControlRow("PrdID"), "String")
                TXTAcctID.Text = FnChkDBNull(DRControlRow("AcctID"), "String")
                TXTNameOfTheParty.Text = FnChkDBNull(DRControlRow("NameOfTheParty"), "String")
                TXTNameOfGuarantor.Text = FnChkDBNull(DRControlRow("NameOfGuarantor"), "String")
                TXTLineOfActivity.Text = FnChkDBNull(DRControlRow("LineOfActivity"), "String")
                TXTLSONo.Text = FnChkDBNull(DRControlRow("LSONo"), "String")
                TXTLoanAmount.Text = FnChkDBNull(DRControlRow("LoanAmount"), "String")
                TTDDateOfAvailment.Text = FnChkDBNull(DRControlRow("DateOfAvailment"), "String")
                TTDAsOnDate.Text = FnChkDBNull(DRControlRow("AsOnDate"), "String")
                TXTBalOs.Text = FnChkDBNull(DRControlRow("BalOs"), "String")
                TXTToTalDue.Text = FnChkDBNull(DRControlRow("ToTalDue"), "String")
                TXTGroupLiability.Text = FnChkDBNull(DRControlRow("GroupLiability"), "String")
                MULRepaymentPerformance.Text = objEncoder.Decode(FnChkDBNull(DRControlRow("RepaymentPerformance"), "String"))
                CBOSubmissonBCSEUC.ClearSelection()
                ' ClearSelection leaves at most the one item selected here. FindByValue returns
                ' Nothing when no item has the stored value, so the list must already hold that
                ' value when this line runs.
                CBOSubmissonBCSEUC.Items.FindByValue(FnChkDBNull(DRControlRow("SubmissonBCSEUC"), "String")).Selected = True
                TTDDateOfSubMission.Text = FnChkDBNull(DRControlRow("DateOfSubMission"), "String")
                TXTComplianceOfLSOCondition.Text = FnChkDBNull(DRControlRow("ComplianceOfLSOCondition"), "String")
                TTDDateOfPostSanction.Text = FnChkDBNull(DRControlRow("DateOfPostSanction"), "String")
                TXTNameOfMortgagor.Text = FnChkDBNull(DRControlRow("NameOfMortgagor"), "String")
                TXTDescriptionOfProperty.Text = FnChkDBNull(DRControlRow("DescriptionOfProperty"), "String")
                TXTValue.Text = FnChkDBNull(DRControlRow("Value"), "String")
                TXTTypeOfMortgage.Text = FnChkDBNull(DRControlRow("TypeOfMortgage"), "String")
                TXTCreditRating.Text = FnChkDBNull(DRControlRow("CreditRating"), "String")
                TXTPresentStatusTheProject.Text = FnChkDBNull(DRControlRow("PresentStatusTheProject"), "String")
                MULGeneralRemarks.Text = objEncoder.Decode(FnChkDBNull(DRControlRow("GeneralRemarks"), "String"))
                TTDNewReviewDateOn.Text = FnChkDBNull(DRControlRow("NewReviewDateOn"), "String")
                GRDFinancialResultForLst3Yrs.GetGridXml = FnChkDBNull(DRControlRow("FinancialResultForLst3Yrs_GrdXml"), "String")
                GRDFinancialResultForLst3Yrs.GetTotXml = FnChkDBNull(DRControlRow("FinancialResultForLst3Yrs_TotXml"), "String")
                GRDFinancialResultForLst3Yrs.GetDelRows = FnChkDBNull(DRControlRow("FinancialResultForLst3Yrs_DelRows"), "String")
                GRDFinancialResultForLst3Yrs.GetRecCnt = FnChkDBNull(DRControlRow("FinancialResultForLst3Yrs_GridRecCnt"), "Int32")
                HDNOprBrID.Value = FnChkDBNull(DRControlRow("HDNOprBrID"), "String")
                HDNHdnMenuID.Value = FnChkDBNull(DRControlRow("HdnMenuID"), "String")
                TXTFinYear.Text = FnChkDBNull(DRControlRow("FinYear"), "String")
                TXTSalesTurnOver.Text = FnChkDBNull(DRControlRow("SalesTurnOver"), "String")
                TXTPurchases.Text = FnChkDBNull(DRControlRow("Purchases"), "String")
                TXTGrossProfit.Text = FnChkDBNull(DRControlRow("GrossProfit"), "String")
                TXTNetProfit.Text = FnChkDBNull(DRControlRow("NetProfit"), "String")
            End With
            DRControlRow = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRD = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRD)
            End If
            DRControlDefRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            With DRControlDefRow
                HDN_HDU_PK_ID.Value = FnChkDBNull(DRControlDefRow("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(DRControlDefRow("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(DRControlDefRow("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(DRControlDefRow("DisableAll"), "String")
            End With
            DRControlDefRow = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DROMT = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMT)
            End If

            ' The task group is read last, after the task table is sure to have its row.
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Blanks every non-key field, the grid and the four hidden page values. The key field SlNo is
    ''' left for FnClearKeyCtls, so clearing the whole form needs both calls. The combo only loses
    ''' its selection and keeps its items.
    ''' </summary>
    Public Function FnClearCtls() 'To clear the values of the Header and Pop-up controls
        Try
            TTDDateOfReivew.Text = ""
            CType(TXTLoanReferenceNo, TextBox).Text = ""
            CType(TXTBrID, TextBox).Text = ""
            CType(TXTPrdID, TextBox).Text = ""
            CType(TXTAcctID, TextBox).Text = ""
            CType(TXTNameOfTheParty, TextBox).Text = ""
            CType(TXTNameOfGuarantor, TextBox).Text = ""
            CType(TXTLineOfActivity, TextBox).Text = ""
            CType(TXTLSONo, TextBox).Text = ""
            CType(TXTLoanAmount, TextBox).Text = ""
            TTDDateOfAvailment.Text = ""
            TTDAsOnDate.Text = ""
            CType(TXTBalOs, TextBox).Text = ""
            CType(TXTToTalDue, TextBox).Text = ""
            CType(TXTGroupLiability, TextBox).Text = ""
            MULRepaymentPerformance.Text = ""
            CBOSubmissonBCSEUC.ClearSelection()
            TTDDateOfSubMission.Text = ""
            CType(TXTComplianceOfLSOCondition, TextBox).Text = ""
            TTDDateOfPostSanction.Text = ""
            CType(TXTNameOfMortgagor, TextBox).Text = ""
            CType(TXTDescriptionOfProperty, TextBox).Text = ""
            CType(TXTValue, TextBox).Text = ""
            CType(TXTTypeOfMortgage, TextBox).Text = ""
            CType(TXTCreditRating, TextBox).Text = ""
            CType(TXTPresentStatusTheProject, TextBox).Text = ""
            MULGeneralRemarks.Text = ""
            TTDNewReviewDateOn.Text = ""
            GRDFinancialResultForLst3Yrs.ClearGrid()
            HDNOprBrID.Value = ""
            HDNHdnMenuID.Value = ""
            CType(TXTFinYear, TextBox).Text = ""
            CType(TXTSalesTurnOver, TextBox).Text = ""
            CType(TXTPurchases, TextBox).Text = ""
            CType(TXTGrossProfit, TextBox).Text = ""
            CType(TXTNetProfit, TextBox).Text = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearKeyCtls() 'To clear the values of Header key controls
        Try
            ' SlNo is the only key control and the first column of TBLCONTROL.
            CType(TXTSlNo, TextBox).Text = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focus goes to the inner text element of the review-date box, by its id with the "_TEXT"
    ''' suffix, and only when the box is enabled. Otherwise focus is left where it is.
    ''' </summary>
    Public Function FnFocusToFirstCtl() 'To set the focus on the first non key control
        Try
            If IsChildPage Then
                If TTDDateOfReivew.Enabled Then
                    SetFocus("TTDDateOfReivew_TEXT")
                End If
            Else
                If TTDDateOfReivew.Enabled Then
                    SetFocus("TTDDateOfReivew_TEXT")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
End Class
