' Handles the page lifecycle and the server-side button clicks of this partial page class, and
' routes each one into helper routines defined elsewhere in the class. Page_Load schedules a
' client session-expiry timer and sends users with no session user id to the login page. It then
' runs a menu-validity check through objSecurity. On first load it builds the dataset, caption XML
' and schema and keeps them in ViewState; on postback it restores them from there. State passes
' between requests through ViewState flags such as IsFromPostBack, IsFromEvent and PreTBAction,
' and through Session keys prefixed with the page id read from HdnPageQryStrVal. Every handler
' publishes any exception, stores a message in Session("TTErrMsg") and redirects to the shared
' error page.
Imports System.Web.UI.WebControls
Imports System
Imports System.Xml
Imports THEMEPROCBSFRW
Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Dim strval As String
            ' Session.Timeout is in minutes, so multiplying by 60 and 1000 gives the milliseconds
            ' setTimeout expects; for example, 20 minutes becomes 1,200,000 ms, after which
            ' FnSessionEnded runs in the browser.
            strval = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            Page.RegisterStartupScript("SessionExp", strval)
            Dim strFuncVals() As String
            ' With no user id in session, a startup script sends the browser to the login page and
            ' the rest of the load is skipped, so none of the dataset or audit work below runs for
            ' such a request.
            If Session("evUsrId") = "" Then
                Dim strLogin As String
                strLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strLogin)
                Exit Sub
            End If
            ' On postbacks IsChildPage is taken from ViewState rather than recomputed, so the
            ' value saved there on the first load decides the BtnParent and BtnClose behaviour
            ' later.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            ' The session id is stored as UNQID before the menu check and the audit call, because
            ' both pass Session("UNQID").
            Session("UNQID") = Session.SessionID
            strFuncVals = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' Any first element other than "-1" counts as a failed check. The first time, the
            ' message page is shown with strFuncVals(1) and IsFromPostBack is set to "True". When
            ' the flag is already set, ProcBtnUp is called instead. Either way the load stops
            ' here.
            If strFuncVals(0) <> "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strFuncVals(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If

            End If
            ' A screen type handed over in Session("evScrType") is moved into ViewState and the
            ' hidden field, then blanked in session, so only one page load consumes it.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not IsPostBack Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' Only the first character of the operation tag is compared: a tag starting with
                ' "V" reloads the dataset fields from session, while any other tag starts a fresh
                ' dataset and entity variables.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                StrXmlCaption = FnXMLforCaption()
                ' The caption XML is parsed so that ProcAsgnValToCaptn can edit the document. It
                ' is then serialized back and stored both on objOMan and in ViewState, so
                ' postbacks reuse it without rebuilding.
                Dim objCPTNXML As New System.Xml.XmlDocument
                objCPTNXML.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objCPTNXML)
                StrXmlCaption = objCPTNXML.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                'Make an entry in Audit log for Page Load event
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "PageLoad")


                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is written by BtnParent or btnHdnErrMsg on an earlier request. Each
                ' branch removes it before acting, so the replay happens on one load only.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Dim AXN As String
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action comes from a session key prefixed with this
                        ' page's id; when it is empty there is nothing to replay, and the load
                        ' ends without the final storage calls.
                        AXN = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        If AXN = "" Then
                            Exit Sub
                        End If
                        Call FnChangeColValues("evOprtnTag", AXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent dataset saved under the page-prefixed key is copied to the
                        ' plain "Dsflds" key for the task run. After the toolbar action it is
                        ' moved into dsFlds, and the plain key is removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' For non-view operations, child pages show BtnParent and rebuild the dataset from
                ' session. Top-level pages show BtnClose and run the cancel action when the
                ' toolbar value is "Z" or empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If
                    Dim strError As Object

                    strError = FnPageInitFuncs()
                    ' A result other than "-1" shows the message page for the operation's first
                    ' letter and sets IsFromPostBack, so the reply to that message goes through
                    ' the IsFromPostBack branch of btnHdnErrMsg.
                    If strError <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current toolbar value is prepended with a "#" separator; for example,
                    ' ToolTxt "M" and an existing value "A" give "M#A".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value

                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                ' On postback the caption and schema saved in ViewState on the first load are
                ' handed back to objOMan before the entity collection and dataset are reloaded.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' The entity collection and dataset are written back at the end of every load that
            ' reaches this point, so the next request's Get calls see this request's changes.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strval As String
            Dim PageID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                ' On a first render the page-prefixed PrntTlBarAXN and CALLED keys are removed
                ' after Page_Load has read them, so a parent hand-off affects a single load.
                If Not Session(PageID + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(PageID + "PrntTlBarAXN")
                End If
                If Not Session(PageID + "CALLED") Is Nothing Then
                    Session.Remove(PageID + "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only when nothing registered an "ExecuteTask" startup
            ' script earlier in this request.
            If Not Page.IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            If Me.ViewState("OMTaskGroup") <> Nothing Then ' Procedures may change this variable while executing Application logic  
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            ' The pieces join into "<script language=JavaScript>fnOnProcessEnd();</script>",
            ' registered on every render that reaches here.
            strval = "<script language=JavaScript>"
            strval = strval & "fnOnProcessEnd();<"
            strval = strval + "/script>"
            Page.RegisterStartupScript("OnProcessEnd", strval)
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The trimmed toolbar value is passed with False, whereas Page_Load and the
            ' BRExceptions override path call FnToolbarActions with True.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try

            Dim objrtnval As Object
            Dim strOMSplFuncToCall As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            objrtnval = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' Any result other than "-1" stores "True#btnHidden" in IsFromEvent, so the later
            ' error-dialog reply can split it and return focus to btnHidden.
            If objrtnval <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            'Assigning Session Values returned the OM Layer to controls..
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is registered verbatim as a startup script under the key
            ' "btnHidden".
            If FnRtnColValue("evOMSplValue") <> "" Then
                strOMSplFuncToCall = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", strOMSplFuncToCall)
            End If
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A dialog value of "1" resets both toolbar fields to "Z" and reverts to the previous
            ' toolbar action instead of running the GHU action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' Setting BtnTriggered after ProcBtnUp lets the next non-postback Page_Load replay the
            ' parent toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            'Start -  Added for BRExceptions --- START
            Dim bytErrAction As Boolean = False
            Dim strErrResVal As String
            Dim strPageID As String
            Dim strErrMsgs() As String
            ' HdnErrMsgvalue carries the user's reply to the message dialog; "Y" and "N" are the
            ' replies tested below.
            strErrResVal = HdnErrMsgvalue.Value
            ' A "Y" reply to a message containing BRExceptions sets blnAllowOverride, restores the
            ' operation tag to PreTBAction and reruns the toolbar action, then clears the reply.
            If strErrResVal = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            'End -  Added for BRExceptions --- END

            If Me.ViewState("IsFromPostBack") = "True" Then
                ' This branch answers a message raised by a failed page check or init. Child pages
                ' flag "BtnUp" for replay, the flag is reset, and the page-prefixed EntColl and
                ' Dsflds are cleared so their contents are not reused.
                ProcBtnUp()
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                Me.ViewState("IsFromPostBack") = "False"
                strPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(strPageID + "EntColl") = Nothing
                Session(strPageID + "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(Me.ViewState("IsFromEvent")) Then
                ' The stored value is split on "#"; for example, "True#btnHidden" yields two
                ' parts, so the flag becomes "True" and focus goes to btnHidden, while a single
                ' part is kept unchanged.
                strErrMsgs = Me.ViewState("IsFromEvent").Split("#")
                Select Case strErrMsgs.Length()

                    Case 0
                        Me.ViewState("IsFromEvent") = "False"
                    Case 1
                        Me.ViewState("IsFromEvent") = strErrMsgs(0)
                    Case 2
                        Me.ViewState("IsFromEvent") = strErrMsgs(0)
                        SetFocus(strErrMsgs(1))
                End Select
            End If
            If Me.ViewState("IsFromEvent") <> "True" Then
                ' For toolbar "C" with a Process message, an "N" reply marks a cancel. Any other
                ' reply on a page with a child page saves the current tag in OprtnTagTemp and sets
                ' PreTBAction to "M".
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If strErrResVal = "N" Then
                            bytErrAction = True
                        Else
                            If blnHasChildPage = True Then

                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                End If
                FnRetriveFromDs()
                ' The cancel path forces PreTBAction to "Z" before ProcCancelAction, and the lines
                ' after the If then apply that "Z".
                If bytErrAction = True Then
                    Me.ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                Else
                    ' On a view-type screen whose previous action was "V", PreTBAction is switched
                    ' to "Z" and the toolbar action is rerun with it.
                    If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                        Me.ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                        FnToolbarActions(Me.ViewState("PreTBAction"), True)
                    End If
                End If
                ' In every non-event case, the operation tag and toolbar value end up equal to
                ' PreTBAction before FnRecModifyStatus and FnChangeToPreTBAction run.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                ToolTxt.Value = Me.ViewState("PreTBAction")
                FnRecModifyStatus(True)

                FnChangeToPreTBAction()

            Else
                ' Resetting IsFromEvent to "False" sends the next dialog reply through the normal
                ' path above.
                Me.ViewState("IsFromEvent") = "False"
            End If
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ' Each listed class field is set to Nothing at unload, so nothing from this request is
            ' held in them once the page object is done.
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
