Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Any failure takes the pattern shared by every handler here: publish the exception, store a
    ''' message built from the VB Err object in Session("TTErrMsg"), and redirect to the common
    ''' error page.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'session time out
            Dim StrSessionTimOut As String
            ' Session.Timeout is in minutes, so it is multiplied by 60 and by 1000 to give the
            ' milliseconds that setTimeout expects; for example, 20 minutes becomes 1,200,000 ms.
            ' The script is registered before the login check, so even the login-redirect response
            ' carries it.
            StrSessionTimOut = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrSessionTimOut)

            ' When there is no user id, only the login redirect script is registered and the rest
            ' of Page_Load is skipped.
            If Session("evUsrId") = "" Then
                Dim strLoginScript As String
                strLoginScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginScript)
                Exit Sub
            End If

            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                ' IsChildPage is worked out only on the first request, so postbacks rely on the
                ' copy kept in ViewState.
                IsChildPage = Me.ViewState.Item("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID
            'checking page level Security
            Dim AryCoMnuId() As String
            ' Element 0 equal to "-1" means the menu check passed. Otherwise, the first failure
            ' shows element 1 as a message and sets IsFromPostBack, and any later request that
            ' fails while that mark is set goes to ProcBtnUp instead.
            AryCoMnuId = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If AryCoMnuId(0) <> "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState.Item("IsFromPostBack") = "True"
                    StrRtnErrMsg = AryCoMnuId(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If

            ' evScrType is used once: it is copied to ViewState and to HdnScrType, then blanked in
            ' the session so later requests do not pick it up again.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState.Item("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState.Item("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()

            '<============================== Flow for Non Postback cycle  ==============================>
            If IsPostBack = False Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML and the dataset schema are built once and kept in ViewState; the
                ' postback branch restores them from there into objOMan instead of rebuilding
                ' them.
                StrXmlCaption = FnXMLforCaption()
                Dim XmlDocCaptn As XmlDocument
                XmlDocCaptn = New XmlDocument
                XmlDocCaptn.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlDocCaptn)
                StrXmlCaption = XmlDocCaptn.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState.Item("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState.Item("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat), "PageLoad")

                Dim StrTTCtlText As String

                StrTTCtlText = Format(TTDDueDateOfGuarnt.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDReqReceivedfrmcustDate.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDCollectingbackGuarntdeedDate.Text, Global_asax.DateFormat)
                ' This must run before any FnRetriveFromDs in this request, because that method
                ' selects the status with FindByValue.
                FnFillcombo(CBOStatus, "BGSTATUS")

                'Verify Authorise purpose
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is a one-shot flag, set for example by BtnParent_ServerClick, and
                ' it is removed before it is acted on. For BtnParent or BtnUp, the saved toolbar
                ' action is read under a key prefixed with the PrntIDs value. An empty action
                ' leaves Page_Load early, which skips the storage steps at its end.
                If Session("BtnTriggered") Is Nothing = False Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf (Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp") Then
                        Dim StrPrntTlBar As String
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        StrPrntTlBar = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrPrntTlBar = "" Then
                            Exit Sub
                        End If

                        FnChangeColValues("evOprtnTag", StrPrntTlBar, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The saved dataset is parked in Session("Dsflds") while FnExecuteTask and
                        ' FnToolbarActions run. It then replaces dsFlds and is removed, so the
                        ' final FnRetriveFromDs shows that saved data.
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

                ' Outside view mode, a child page shows BtnParent and reinitialises from session
                ' variables. A top-level page shows BtnClose and cancels when the toolbar value is
                ' "Z" or empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If (IsChildPage = True) Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim ObjInit As Object
                    ObjInit = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" to go on; any other result shows the message
                    ' page, marks IsFromPostBack, and stops before the controls are filled.
                    If ObjInit <> "-1" Then
                        Me.ViewState.Item("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()

                    'passes toolbar status to client side
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ' Keeps the OM task group from the first load as the default.
                    ViewState.Item("DefaultOMTask") = ViewState.Item("OMTaskGroup")

                End If

                '<=============================== flow for postback cycle  ===============================>
            Else

                StrDetXmlSchema = Me.ViewState.Item("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState.Item("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                GetEntColFrmStorage()
                GetDsfldsFrmSession()

            End If
            ' Every path that reaches this point writes the entity collection and dataset back to
            ' storage; the early Exit Sub paths above skip it.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' The hidden branch and business-date fields are reset from the session on every
            ' request that gets this far, overriding anything FnRetriveFromDs put there.
            HDNOprBrID.Value = Session("evBrId")
            HDNBusnsDt.Value = Session("evBusnsDt")
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim PrntIDs As String
            PrntIDs = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' On a first load, the parent's one-shot keys are dropped after Page_Load has read
            ' PrntTlBarAXN, so a later load does not replay them.
            If IsPostBack = False Then
                If Session(PrntIDs & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(PrntIDs & "PrntTlBarAXN")
                End If
                If Session(PrntIDs & "CALLED") Is Nothing = False Then
                    Session.Remove(PrntIDs & "CALLED")
                End If
            End If

            ' FnExecuteTask(True) runs only when no "ExecuteTask" startup script has been
            ' registered yet in this request.
            If IsStartupScriptRegistered("ExecuteTask") = False Then
                FnExecuteTask(True)
            End If
            If ViewState.Item("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState.Item("OMTaskGroup"), False)
            End If

            Dim strStartupScript_Prerendr As String
            strStartupScript_Prerendr = "<script language=JavaScript>"
            ' The closing tag is appended in two pieces; the joined string is an ordinary
            ' "</script>".
            strStartupScript_Prerendr = strStartupScript_Prerendr & "fnOnProcessEnd();<"
            strStartupScript_Prerendr = strStartupScript_Prerendr & "/script>"

            RegisterStartupScript("OnProcessEnd", strStartupScript_Prerendr)
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client stores the chosen toolbar action in ToolTxt before posting through this
            ' hidden button.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''Performs operations from server side which are called from client side using HDNbTN
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim objValue As Object
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")

            ' FnUIEventRtnFuncs returning "-1" means go on. Any other result records IsFromEvent
            ' as "True#btnHidden", shows the message page, refreshes the OM task group from
            ' dsFlds, and stops.
            objValue = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If objValue <> "-1" Then
                Me.ViewState.Item("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            Dim strJS As String
            ' A non-empty evOMSplValue is registered verbatim as a startup script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                strJS = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strJS)
            End If
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error flag of "1" resets both toolbar values to "Z" and returns to the previous
            ' toolbar state instead of running the GHU action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' The flag is set only after ProcBtnUp returns, and Page_Load acts on it during the
            ' next first load; if ProcBtnUp throws, the flag is never set.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' A "btnGetIt" BtnTriggered flag reaches the related FnGetItAction through Page_Load
            ' instead of this handler.
            FnGetIt()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
