' Code-behind events for a record-entry page in a session-driven framework. Page_Load checks login
' and menu security first. It then builds or restores the page's dataset, caption XML and schema,
' and replays a parent/up action left in the session by an earlier request. The hidden-button
' handlers run toolbar actions, client-side events and the answer to an error message. Those
' answers are passed between requests through ViewState flags ("IsFromPostBack", "IsFromEvent",
' "PreTBAction") and session keys prefixed with the parent IDs. Page_PreRender consumes the
' one-shot parent keys and registers the closing client scripts.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System

Imports System.Xml
Imports TTDateWeb.TTControl
Imports System.Data.SqlClient
Imports System.Web.Mail
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW

Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page
    Dim ObjTHEMEPROCBS As WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'session time out
            Dim StrSessionTimOut As String
            ' Session.Timeout is in minutes, so it is scaled to milliseconds for
            ' window.setTimeout; for example, a 20-minute timeout gives 20 * 60 * 1000 = 1,200,000
            ' ms before FnSessionEnded runs in the browser.
            StrSessionTimOut = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrSessionTimOut)

            ' A missing user id also compares equal to "" here, so a lost session sends the
            ' browser to the login page and skips everything else in the load.
            If Session("evUsrId") = "" Then
                Dim strLoginScript As String
                strLoginScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginScript)
                Exit Sub
            End If

            ' IsChildPage is set up only on the first request and carried in ViewState afterwards,
            ' because page fields do not survive between requests.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState.Item("IsChildPage")
            End If


            Session("UNQID") = Session.SessionID
            'checking page level Security
            Dim AryCoMnuId() As String
            ' Element 0 of the returned array is "-1" when the menu is allowed for this user,
            ' branch and job role; otherwise element 1 holds the message to show.
            AryCoMnuId = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If AryCoMnuId(0) <> "-1" Then
                ' This is a two-step refusal. The first denied request shows the message and sets
                ' the flag. When a later postback is also denied, the page goes up through
                ' ProcBtnUp instead. btnHdnErrMsg_ServerClick checks the same flag when the user
                ' answers the message.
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


            ' The screen type is handed over once through the session. It is moved into ViewState
            ' and the session value is blanked so that it does not leak into the next page, then
            ' mirrored into a hidden field for the client.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState.Item("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""

                HdnScrType.Value = Trim(Me.ViewState.Item("ScrType"))
            End If


            ' The entity collection has to be loaded before ProcRefreshSessions and before
            ' FnRtnColValue is used below, because both read from it.
            GetEntColFrmStorage()
            ProcRefreshSessions()

            '<============================== Flow for Non Postback cycle  ==============================>
            If IsPostBack = False Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                '<============================== Flow for Non Postback cycle New/ Others ==============================>
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' An operation tag whose first letter is not "V" starts a fresh dataset. A "V"
                    ' tag instead reuses the dataset already held in the session.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    'after validating page page level security read dataset from session
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML is loaded into a DOM so that ProcAsgnValToCaptn can fill in
                ' values, and then it is serialised back. Both caption and schema are kept in
                ' ViewState so that postbacks can restore them without rebuilding.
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


                ' One audit entry is written per first load of the screen, stamped with the
                ' current date in the global date format.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat), "PageLoad")

                Dim StrTTCtlText As String

                StrTTCtlText = Format(TTDDate_Of_Receipt.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDVerified_On.Text, Global_asax.DateFormat)

                'Verify Authorise purpose
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' "BtnTriggered" is set on the previous request by BtnParent_ServerClick or
                ' btnHdnErrMsg_ServerClick. It is removed here before use so that the replay
                ' happens only once.
                If Session("BtnTriggered") Is Nothing = False Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf (Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp") Then
                        Dim StrPrntTlBar As String
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action is stored under the parent-ID prefix. When
                        ' it is empty the load ends here, which also skips saving the collections
                        ' into the session at the end of Page_Load.
                        StrPrntTlBar = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrPrntTlBar = "" Then
                            Exit Sub
                        End If

                        FnChangeColValues("evOprtnTag", StrPrntTlBar, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's dataset is parked in Session("Dsflds") across FnExecuteTask
                        ' and the toolbar action. It is then put back into dsFlds and the
                        ' temporary key is removed, and FnRetriveFromDs is called again so that
                        ' the controls show the restored data.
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

                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A child page gets a working Parent button. A stand-alone page gets Close
                    ' instead, and runs the cancel action when no toolbar action ("" or "Z") is
                    ' pending.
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
                    ' FnPageInitFuncs returns "-1" on success. Any other value shows the message
                    ' for the current operation letter and stops the load; "IsFromPostBack" is set
                    ' so that the message answer takes the go-up path.
                    If ObjInit <> "-1" Then
                        Me.ViewState.Item("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    ' After retrieval, the toolbar value is put in front of the hidden field with
                    ' a "#" separator for the client. For example, "Z" and an existing "X" give
                    ' "Z#X".
                    FnRetriveFromDs()

                    'passes toolbar status to client side
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState.Item("DefaultOMTask") = ViewState.Item("OMTaskGroup")

                End If

                '<=============================== flow for postback cycle  ===============================>
            Else

                ' On postback the caption and schema come from ViewState rather than being
                ' regenerated, so objOMan sees the same values as on the first load.
                StrDetXmlSchema = Me.ViewState.Item("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState.Item("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema


                GetEntColFrmStorage()
                GetDsfldsFrmSession()

            End If
            ' Every path that reaches this point writes the entity collection and dataset back to
            ' the session, because later requests and parent/child pages read them from there.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNHDBRID.Value = Session("evBrId")
            HDNHddnBusdt.Value = Session("evBusnsDt")
        Catch Ex As Exception
            ' Each handler follows the same pattern: the exception is published, a translated
            ' message is stored for the error page, and the browser is redirected there.
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim PrntIDs As String
            ' The second part of the hidden query-string value is the prefix for the parent's
            ' session keys.
            PrntIDs = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' On the first request, the parent's toolbar action and "CALLED" marker have already
            ' been used by Page_Load, so they are removed here to keep them from being replayed.
            If IsPostBack = False Then
                If Session(PrntIDs & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(PrntIDs & "PrntTlBarAXN")
                End If
                If Session(PrntIDs & "CALLED") Is Nothing = False Then
                    Session.Remove(PrntIDs & "CALLED")
                End If
            End If

            ' FnExecuteTask is run here only when no "ExecuteTask" script was registered earlier
            ' in this request, so the task script is emitted at most once.
            If IsStartupScriptRegistered("ExecuteTask") = False Then
                FnExecuteTask(True)
            End If
            If ViewState.Item("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState.Item("OMTaskGroup"), False)
            End If

            Dim strStartupScript_Prerendr As String
            ' The finished markup is "<script language=JavaScript>fnOnProcessEnd();</script>". It
            ' is registered in PreRender, after the event handlers have run.
            strStartupScript_Prerendr = "<script language=JavaScript>"
            strStartupScript_Prerendr = strStartupScript_Prerendr & "fnOnProcessEnd();<"
            strStartupScript_Prerendr = strStartupScript_Prerendr & "/script>"

            RegisterStartupScript("OnProcessEnd", strStartupScript_Prerendr)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' Any surrounding spaces in the toolbar code are trimmed before dispatch.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''Performs operations from server side which are called from client side using HDNbTN
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick

        Try
            Dim objValue As Object
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")

            ' "-1" means the event function succeeded. Otherwise "True#btnHidden" is saved so
            ' that, when the user answers the message, btnHdnErrMsg_ServerClick splits it and sets
            ' focus on btnHidden.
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
            ' A non-empty "evOMSplValue" column is treated as ready-made script markup and
            ' registered unchanged.
            If FnRtnColValue("evOMSplValue") <> "" Then


                strJS = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strJS)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try

            ' An error-message value of "1" abandons the action: both the current and previous
            ' toolbar codes are reset to "Z" before switching back to the previous toolbar state.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' The trigger is recorded after ProcBtnUp so that the next Page_Load replays the
            ' parent's toolbar action through the "BtnParent" branch.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try

            FnGetIt()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnIgnoreBr As Boolean = False
            Dim StrBrActions As String

            StrBrActions = HdnErrMsgvalue.Value


            ' A "Y" answer to a message of type BRExceptions allows the override. The operation
            ' tag is restored from "PreTBAction" and the same toolbar action is re-run with the
            ' override flag set.
            If StrBrActions = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState.Item("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else

                ' This is the answer to the security refusal shown from Page_Load. The page goes
                ' up, marks an "BtnUp" replay only for child pages, and clears the parent's stored
                ' collection and dataset.
                If Me.ViewState.Item("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState.Item("IsFromPostBack") = "False"
                    Dim PrntIDs As String
                    PrntIDs = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(PrntIDs & "EntColl") = Nothing
                    Session(PrntIDs & "Dsflds") = Nothing
                    Exit Sub
                End If


                If IsNothing(ViewState("IsFromEvent")) = False Then
                    Dim StrArIsFromEvent() As String '0 contains ISFromEvent flag ,Set Focus Controlname

                    ' "True#btnHidden" splits into the flag "True" and a control to focus. A value
                    ' without "#" keeps only the flag.
                    StrArIsFromEvent = Me.ViewState.Item("IsFromEvent").Split("#")
                    Select Case StrArIsFromEvent.Length
                        Case 0
                            Me.ViewState.Item("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState.Item("IsFromEvent") = StrArIsFromEvent(0)
                        Case 2
                            Me.ViewState.Item("IsFromEvent") = StrArIsFromEvent(0)
                            SetFocus(StrArIsFromEvent(1))
                    End Select
                End If

                If Me.ViewState.Item("IsFromEvent") <> "True" Then

                    ' A "Process" message after a "C" action either ignores the business rule
                    ' (answer "N"), or, on pages that have a child page, keeps the current
                    ' operation tag and switches the previous action to "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(Me.ViewState.Item("StrRtnErrMsg")), UCase("Process")) = True Then
                            If StrBrActions = "N" Then
                                blnIgnoreBr = True
                            ElseIf blnHasChildPage = True Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")

                                Me.ViewState("PreTBAction") = "M"

                            End If

                        End If
                    End If

                    FnRetriveFromDs()
                    ' Unless the rule was ignored, the previous action becomes "Z" and the edit is
                    ' cancelled. When it was ignored, "PreTBAction" keeps its existing value,
                    ' except that a "V" action on a "V" screen is also turned into "Z".
                    If Not blnIgnoreBr Then
                        Me.ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    Else
                        If StrScrType = "V" And (Me.ViewState.Item("PreTBAction") = "V") Then
                            Me.ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                            FnToolbarActions(Me.ViewState("PreTBAction"), True)

                        End If
                    End If
                    ' Whatever previous action was chosen above becomes both the operation tag and
                    ' the toolbar code before the previous toolbar state is restored.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' The event flag is reset after its message has been answered, so the next
                    ' answer is handled as a toolbar answer.
                    Me.ViewState.Item("IsFromEvent") = "False"

                End If

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        Try
            ' Page fields are set to Nothing once the response is finished; the next request
            ' rebuilds them from the session and ViewState.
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
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

End Class
