' Handles the page-level and hidden-button events of UL_LoanAppMaster_View, the server side of a
' screen that client script drives by setting hidden fields and posting hidden buttons. On each
' request Page_Load registers a client session-timeout script and sends users with no session id
' to login. It then checks menu access through objSecurity and reloads the entity collection and
' dataset. A first load builds the dataset, caption XML and schema and keeps them in ViewState;
' postbacks restore them instead, and both paths save the entity collection and dataset back at
' the end. Every handler publishes exceptions, stores a message in Session("TTErrMsg") and
' redirects to the shared error page.
Imports System.Data
Imports System.Xml
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW


Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

''' <summary>
''' Runs InitializeComponent before any other page event; a failure here takes the same
''' publish-and-redirect path as every other handler.
''' </summary>
Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' The Catch fills the VB Err object from ex, so Err.Number and Err.Description
            ' describe the same exception that is published.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' Response.Redirect ends the response here, so no later step of the handler runs for
            ' this request.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim StrsessionExp As String
        Dim StrLogin As String
        Dim ObjXml As XmlDocument
        Dim MnuAry() As String
        Try
            ' The timeout is converted from minutes to milliseconds. For example, a 20-minute
            ' timeout gives 20*60*1000 = 1,200,000, so FnSessionEnded fires in the browser when a
            ' page left idle would lose its server session.
            StrsessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            Page.RegisterStartupScript("SessionExp", StrsessionExp)

            ' In VB a missing session entry compares equal to "", so both a missing and an empty
            ' user id register the login script and skip the rest of the load.
            If Session("evUsrId") = "" Then
                StrLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", StrLogin)
                Exit Sub
            End If

            ' On a first request the child-page flag is worked out and the screen sessions are
            ' initialised. Postbacks take the flag back from ViewState("IsChildPage") instead.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            Session("UNQID") = Session.SessionID
            ' The menu check is keyed by the session id, the user, the page id and the current
            ' date and time. The page id is field 1 of HdnPageQryStrVal, and the date uses
            ' Global_asax.DateFormat.
            MnuAry = objSecurity.FuncisMnuValid(CStr(Session("UNQID")), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, CStr(Session("evBrId")), CStr(Session("evJobRole")), StrErrMsg)

            ' "-1" in MnuAry(0) means access passed. On a rejection the first pass stores
            ' MnuAry(1) as the message, marks IsFromPostBack and shows the message page. A second
            ' pass with the flag set goes up through ProcBtnUp. Either way the rest of the load is
            ' skipped.
            If MnuAry(0) <> "-1" Then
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

            ' The screen type is handed over through Session. It is copied into ViewState and
            ' HdnScrType, then blanked in Session so that only this page picks it up.
            If (Session("evScrType") <> Nothing) And (Trim(CStr(Session("evScrType"))) <> "") Then
                ViewState("ScrType") = Trim(CStr(Session("evScrType")))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CStr(ViewState("ScrType")))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()

            If Not IsPostBack Then


                If IsChildPage = False Then BtnParent.Visible = False
                BtnClose.Visible = False

                ' A first character of "V" in evOprtnTag means view mode, which reloads the
                ' dataset fields from session. Any other tag builds a fresh dataset and entity
                ' variables.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML is loaded into an XmlDocument so ProcAsgnValToCaptn can fill it.
                ' It is then read back through InnerXml.
                StrXmlCaption = FnXMLforCaption()
                ObjXml = New XmlDocument
                ObjXml.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(ObjXml)
                StrXmlCaption = ObjXml.InnerXml


                ' Captions and schema go both to objOMan and to ViewState, because the postback
                ' branch below restores objOMan from ViewState rather than rebuilding them.
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()

                ' BtnTriggered is set by BtnParent and by the message handler before navigating.
                ' It is removed here so it acts only once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The toolbar action saved under the page-id key is replayed. If it is
                        ' empty the load exits early, which also skips the storage saves at the
                        ' end.
                        Dim StrToolBarTag As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrToolBarTag = "" Then
                            Exit Sub
                        End If

                        FnChangeColValues("evOprtnTag", StrToolBarTag, False)

                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's dataset is parked in Session("Dsflds") while the task and
                        ' toolbar actions run. It is then copied back into dsFlds and the session
                        ' key removed.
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
                    ' Child pages show BtnParent and reload their dataset and session values. Top
                    ' pages show BtnClose and cancel when the toolbar code is "Z" or empty.
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If

                    Dim ObjFnOutPut As Object = FnPageInitFuncs()

                    ' "-1" from FnPageInitFuncs means success. Anything else shows the message
                    ' page for the current operation letter and stops the load.
                    If ObjFnOutPut <> "-1" Then ''UI FX Error Msg Invocation.
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()
                        ' The current toolbar code is prepended with "#". For example, "A" before
                        ' "M" gives "A#M".
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    End If
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If

            Else

                ' Postbacks restore the caption XML and schema from ViewState into objOMan, then
                ' reload the entity collection and dataset.
                StrDetXmlSchema = CStr(ViewState("StrDetXmlSchema"))
                StrXmlCaption = CStr(ViewState("StrXmlCaption"))
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Reached only by paths without an early Exit Sub, which write the entity collection
            ' and dataset back for the next request.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim StrOnPrcsEndScript As String

        Try
                ' Field 2 of HdnPageQryStrVal is the prefix for this page's session keys.
                Dim StrPageID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                If Not IsPostBack Then
                    ' A first load consumes the parent toolbar action and CALLED keys, so a later
                    ' fresh load does not replay them.
                    If Not Session(StrPageID & "PrntTlBarAXN") Is Nothing Then Session.Remove(StrPageID & "PrntTlBarAXN")
                    If Not Session(StrPageID & "CALLED") Is Nothing Then Session.Remove(StrPageID & "CALLED")
                End If

                ' FnExecuteTask(True) runs only if nothing registered an "ExecuteTask" script
                ' earlier in this request.
                If IsStartupScriptRegistered("ExecuteTask") = False Then
                    FnExecuteTask(True)
                End If


                If ViewState("OMTaskGroup") <> Nothing Then
                    ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
                End If
                ' fnOnProcessEnd is registered after the task scripts above, so the client runs it
                ' once those have been emitted.
                StrOnPrcsEndScript = "<script language=JavaScript>"
                StrOnPrcsEndScript &= "fnOnProcessEnd();<"
                StrOnPrcsEndScript &= "/script>"
                Page.RegisterStartupScript("OnProcessEnd", StrOnPrcsEndScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

''' <summary>
''' Client script puts a toolbar code in ToolTxt and posts this hidden button. The trimmed code is
''' passed on with False as the second argument.
''' </summary>
Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim ObjFnRtn As Object
        Dim StrAlertMsg As String

        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' "-1" means the UI event succeeded. Otherwise IsFromEvent becomes "True#btnHidden",
            ' which the message handler later splits to put focus back on btnHidden.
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

            ' A non-empty evOMSplValue is registered verbatim as a startup script, so it must
            ' already be a complete script block.
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrAlertMsg = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", StrAlertMsg)
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A value of "1" in HdnErrMsgvalue resets both the current and previous toolbar codes
            ' to "Z" before returning to the previous action. Any other value runs the GHU toolbar
            ' action for the trimmed code.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' After going up, BtnTriggered tells the next non-postback Page_Load to replay the parent's
    ''' toolbar action.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
''' <summary>
''' Runs when the client answers a message. HdnErrMsgvalue holds the reply, and
''' ViewState("StrRtnErrMsg") holds the message that was shown.
''' </summary>
Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim blnCancelProcdure As Boolean = False
        Dim StrMsgType As String
        Dim StrRecModifyFechPath As String
        Dim StrFromEvent() As String

        Try
            StrMsgType = HdnErrMsgvalue.Value
            ' Answering "Y" to a BRExceptions message allows an override. The operation tag is set
            ' back to the previous action, which then reruns.
            If StrMsgType = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' The message came from Page_Load's access check. The handler goes up, flags child
            ' pages for replay and clears this page's stored entity collection and dataset.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage = True Then Session("BtnTriggered") = "BtnUp"
                ViewState("IsFromPostBack") = "False"

                StrRecModifyFechPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(StrRecModifyFechPath & "EntColl") = Nothing
                Session(StrRecModifyFechPath & "Dsflds") = Nothing

                Exit Sub
            End If
            If Not IsNothing(ViewState("IsFromEvent")) Then
                ' For example, "True#btnHidden" splits into two parts: the flag becomes "True" and
                ' focus goes to btnHidden. A single part is kept as the flag.
                StrFromEvent = ViewState("IsFromEvent").Split("#")
                Select Case StrFromEvent.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = StrFromEvent(0)
                    Case 2
                        ViewState("IsFromEvent") = StrFromEvent(0)
                        SetFocus(StrFromEvent(1))
                End Select
            End If
            If ViewState("IsFromEvent") <> "True" Then
                ' After a Process message on toolbar code "C", answering "N" cancels. Otherwise,
                ' on pages with a child, the operation tag is kept and the previous action set to
                ' "M".
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If StrMsgType = "N" Then
                            blnCancelProcdure = True
                        ElseIf blnHasChildPage = True Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If
                FnRetriveFromDs() ' This function call is for holding the dataset in page,  during process through message

                If blnCancelProcdure = True Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If

                ' The operation tag and ToolTxt both take the previous action before the modify
                ' status is updated and the previous action restored.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")

                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ' Messages raised by a UI event only reset the flag; the pending action is left
                ' unchanged.
                ViewState("IsFromEvent") = "False"
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Page fields are cleared once the response is finished.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        Try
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
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            blnHasChildPage = Nothing

            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
