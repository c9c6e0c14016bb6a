Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' If building the control tree fails, the exception is published through the framework's
    ''' exception manager and its message goes into Session under TTErrMsg. The user is then sent to
    ''' the shared error page. Every handler in this class ends the same way.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Page_Load drives the screen's life cycle. It checks login and menu rights, then restores the
    ''' per-screen entity collection and dataset from Session. On the first request it builds
    ''' captions and the schema, and it replays a parent toolbar action when BtnTriggered asks for
    ''' one. Finally it writes the state back to Session.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim StrsessionExp As String
        Dim StrLogin As String
        Dim ObjXml As XmlDocument
        Dim MnuAry() As String
        Try
            ' The client timer is in milliseconds, so a 20-minute Session.Timeout gives 20 * 60 *
            ' 1000 = 1200000 before FnSessionEnded runs in the browser.
            StrsessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            Page.RegisterStartupScript("SessionExp", StrsessionExp)
            ' Without a user id in Session nothing else runs: the page only registers a script
            ' that sends the browser to the login page, and no state is stored.
            If Session("evUsrId") = "" Then
                StrLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", StrLogin)
                Exit Sub
            End If
            ' IsChildPage is worked out once on the first request and carried in ViewState, so
            ' postbacks read it back instead of checking again.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            Session("UNQID") = Session.SessionID
            ' The menu check returns an array. Element 0 equal to "-1" lets the load continue; any
            ' other value is a refusal whose text is in element 1.
            MnuAry = objSecurity.FuncisMnuValid(CStr(Session("UNQID")), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, CStr(Session("evBrId")), CStr(Session("evJobRole")), StrErrMsg)
            If MnuAry(0) <> "-1" Then
                ' A refusal takes two rounds. The first load sets IsFromPostBack and shows the
                ' message page. When the page comes back with that flag set, it navigates up to
                ' the parent menu instead.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = MnuAry(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If
            ' The screen type is passed in Session only once. It is moved into ViewState and the
            ' hidden field HdnScrType, then the Session value is blanked so later loads do not
            ' pick it up again.
            If (Session("evScrType") <> Nothing) And (Trim(CStr(Session("evScrType"))) <> "") Then
                ViewState("ScrType") = Trim(CStr(Session("evScrType")))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CStr(ViewState("ScrType")))
            End If
            ' Loads ColnEntVar from the Session entry for this screen id, or rebuilds the defaults
            ' through procInitEntVar when none exists.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not IsPostBack Then
                ' On a first request both navigation buttons start hidden. When the operation tag
                ' does not start with V, the branch below shows BtnParent for child screens and
                ' BtnClose otherwise.
                If IsChildPage = False Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' An operation tag starting with V reuses the dataset already held in Session; any
                ' other tag starts from a fresh dataset and fresh entity defaults.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                ' The caption XML is built, filled with values, and then kept both on objOMan and
                ' in ViewState. The dataset schema is kept the same two ways, so postbacks can
                ' restore both without rebuilding them.
                StrXmlCaption = FnXMLforCaption()
                ObjXml = New XmlDocument
                ObjXml.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(ObjXml)
                StrXmlCaption = ObjXml.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                ' An audit entry of type Screen with action PageLoad is written on each first-time
                ' load, tagged with the value at position 1 of HdnPageQryStrVal.
                objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()
                ' BtnTriggered is set by a button on an earlier request. It is removed before
                ' acting on it, so each trigger is handled once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The toolbar action that btnChildMnu saved under the screen id plus
                        ' PrntTlBarAXN is what gets replayed. When it is empty the load stops
                        ' here, which also skips writing state back to Session at the end.
                        Dim StrToolBarTag As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrToolBarTag = "" Then
                            Exit Sub
                        End If
                        FnChangeColValues("evOprtnTag", StrToolBarTag, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The dataset saved for this screen is staged under the shared Session key
                        ' Dsflds while the task and toolbar action run. It is then read back into
                        ' dsFlds, the shared key is removed, and a second FnRetriveFromDs shows
                        ' the result.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = CType(Session("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' On a top-level screen, an empty or Z toolbar value is handled as a
                        ' cancel before the init functions run.
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If
                    ' Any result other than "-1" from the init functions shows the message page
                    ' for the current operation and sets IsFromPostBack, so btnHdnErrMsg later
                    ' navigates up.
                    Dim ObjFnOutPut As Object = FnPageInitFuncs()
                    If ObjFnOutPut <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()
                        ' The current toolbar value is prepended with a # separator; for example,
                        ' ToolTxt "Z" and an existing "Q" give "Z#Q".
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    End If
                    ' The task group chosen during init is kept as DefaultOMTask.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' Postbacks skip the XML build and reuse the caption and schema strings saved in
                ' ViewState on the first request.
                StrDetXmlSchema = CStr(ViewState("StrDetXmlSchema"))
                StrXmlCaption = CStr(ViewState("StrXmlCaption"))
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' State is written back on every load that reaches this point. It is keyed by the
            ' screen id in HdnPageQryStrVal, so the next request or a child screen sees the latest
            ' values.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' The operating branch id and business date are copied into hidden fields on each
            ' completed load, so they reach the browser with the page.
            HDNOprBrID.Value = Session("evBrId")
            HDNBusnsDt.Value = Session("evBusnsDt")
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' PreRender runs after the event handlers, so tasks and scripts they queued are settled before
    ''' the page renders.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim StrOnPrcsEndScript As String
        Try
            Dim StrPageID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                ' On a first request, this screen's PrntTlBarAXN and CALLED entries are removed
                ' after Page_Load has had its chance to read them, so a later fresh visit does not
                ' replay them.
                If Not Session(StrPageID & "PrntTlBarAXN") Is Nothing Then Session.Remove(StrPageID & "PrntTlBarAXN")
                If Not Session(StrPageID & "CALLED") Is Nothing Then Session.Remove(StrPageID & "CALLED")
            End If
            ' FnExecuteTask(True) runs only when no ExecuteTask startup script is already
            ' registered in this request.
            If IsStartupScriptRegistered("ExecuteTask") = False Then
                FnExecuteTask(True)
            End If
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            ' Every response ends with a call to fnOnProcessEnd in the browser.
            StrOnPrcsEndScript = "<script language=JavaScript>"
            StrOnPrcsEndScript &= "fnOnProcessEnd();<"
            StrOnPrcsEndScript &= "/script>"
                Page.RegisterStartupScript("OnProcessEnd", StrOnPrcsEndScript)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The trimmed ToolTxt value picks the toolbar action. Page_Load and btnHdnErrMsg call
            ' the same function with True when replaying an action.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim ObjFnRtn As Object
        Dim StrAlertMsg As String
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' Runs the UI event functions for btnHidden. A result other than "-1" stores
            ' "True#btnHidden" in IsFromEvent, which btnHdnErrMsg later splits into the flag and
            ' the control to focus.
            ObjFnRtn = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If ObjFnRtn <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Return
            Else
                FnRetriveFromDs()
            End If
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is registered as a startup script exactly as stored, so it
            ' must already contain complete script markup.
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrAlertMsg = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", StrAlertMsg)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A hidden value of "1" resets both the current and previous toolbar values to Z and
            ' restores the previous toolbar state. Any other value handles the current toolbar
            ' value through FnGHUToolBarAction.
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
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' Registers the script to go up one menu level, then leaves BtnParent in Session so
            ' the next first-time Page_Load replays the saved parent toolbar action.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ' Closing targets the top menu entry rather than the parent, through ProcBtnClose.
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' The GetIt work lives in FnGetIt; Page_Load handles a BtnTriggered value of btnGetIt
            ' separately through FnGetItAction.
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
