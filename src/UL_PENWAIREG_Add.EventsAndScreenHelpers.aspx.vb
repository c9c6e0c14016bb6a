' The Add page's event handlers and the template methods its other pieces call, written after
' UL_PENWAIREG_View (and UL_BDPSANC_Add for the key and the typed dataset) with this page's controls.
Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim strval As String
            ' Session.Timeout is in minutes, so it is converted to milliseconds for the client
            ' timer. For example, 20 minutes becomes 20*60*1000 = 1,200,000 ms before
            ' FnSessionEnded runs.
            strval = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            Page.RegisterStartupScript("SessionExp", strval)
            Dim strFuncVals() As String
            ' A missing user id also compares equal to "" in VB. The login redirect is registered
            ' and the method returns before any state is saved back to the session.
            If Session("evUsrId") = "" Then
                Dim strLogin As String
                strLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strLogin)
                Exit Sub
            End If
            ' Only the first request parses the query string into HdnPageQryStrVal. A postback
            ' recovers IsChildPage from ViewState, because the page field is rebuilt for every
            ' request.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            Session("UNQID") = Session.SessionID
            ' Element 0 equal to "-1" means the menu is valid for this user, branch and role. On
            ' the first failure, IsFromPostBack is set to "True" and the denial message (element
            ' 1) is shown with code "PB". A later load with that flag already set goes straight up
            ' a menu level.
            strFuncVals = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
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
            ' A screen type placed in the session is used once. It is copied into ViewState and
            ' the hidden field, then cleared, so later pages do not inherit it.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If
            ' The entity array must be restored before the FnRtnColValue calls below. Those calls
            ' read the operation tag from it, and on a first load that tag comes from the copy
            ' stored under this screen id.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not IsPostBack Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' Outside view mode, the dataset and entity array start fresh. In view mode, the
                ' dataset stored in the session for this screen is reused, so the record already
                ' loaded stays visible.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                ' The caption XML is built and adjusted once. It is then handed to objOMan and
                ' kept in ViewState together with the dataset schema, and postbacks reload both
                ' from ViewState instead of rebuilding them.
                StrXmlCaption = FnXMLforCaption()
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

                Dim StrTTCtlText As String
                StrTTCtlText = Format(TTDDate_Of_Receipt.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDat_Of_Sanction.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDat_Of_Collection.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' Session("BtnTriggered") is consumed here on a first load. "btnGetIt" applies the
                ' parent's action and key fields through FnGetItAction. "BtnParent" or "BtnUp"
                ' replays this screen's stored toolbar action.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Dim AXN As String
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        AXN = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        ' Without a stored action the method exits early. The session copies are
                        ' not rewritten at the end of Page_Load.
                        If AXN = "" Then
                            Exit Sub
                        End If
                        ' The stored action becomes the operation tag, and then the entity array
                        ' and dataset stored for this screen are reloaded. The dataset is parked
                        ' under the shared "Dsflds" key so that dsFlds can be pointed back at it
                        ' after the task and toolbar action run.
                        Call FnChangeColValues("evOprtnTag", AXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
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

                ' Outside view mode, a child page shows its parent button and starts a new
                ' dataset. It takes its action from Session("ParentPgAction") through
                ' FnRetSessionVar. A standalone page shows its close button and cancels when the
                ' toolbar is "Z" or empty.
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

                    ' A failing page-init result sets IsFromPostBack, so acknowledging the message
                    ' in btnHdnErrMsg_ServerClick goes up a menu level. The message code is the
                    ' first character of the operation tag.
                    strError = FnPageInitFuncs()
                    If strError <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                    ' The task-group script from page init is remembered as the default.
                    ' Page_PreRender re-registers OMTaskGroup on every render.
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                ' On a postback the caption and schema come back from ViewState, and the entity
                ' array and dataset come back from the session under this screen's keys.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Every path that reaches this point writes the entity array and dataset back under
            ' the screen-id keys. The next postback restores them from there.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNOprBrID.Value = Session("evBrId")
        Catch ex As Exception
            ' Any failure is published, turned into a language-specific message in
            ' Session("TTErrMsg"), and followed by a redirect to the shared error page.
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strval As String
            Dim PageID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                ' These keys were consumed during Page_Load of the first request. Removing them
                ' here stops a later fresh load of this screen from replaying the parent's action.
                If Not Session(PageID + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(PageID + "PrntTlBarAXN")
                End If
                If Not Session(PageID + "CALLED") Is Nothing Then
                    Session.Remove(PageID + "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only when no "ExecuteTask" startup script exists yet, so
            ' the script is not registered twice in one response.
            If Not Page.IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            ' Startup scripts last only for the current response. The task-group script kept in
            ' ViewState is therefore registered again on every render, including postbacks.
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            strval = "<script language=JavaScript>"
            ' The closing tag is split across two concatenations. Together they still produce a
            ' complete "</script>".
            strval = strval & "fnOnProcessEnd();<"
            strval = strval + "/script>"
            Page.RegisterStartupScript("OnProcessEnd", strval)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the chosen toolbar action code in ToolTxt before posting back
            ' through this hidden button.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim objrtnval As Object
            Dim strOMSplFuncToCall As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' A failing event result stores "True#btnHidden" in IsFromEvent.
            ' btnHdnErrMsg_ServerClick uses that value to return focus to btnHidden after the
            ' message. The task-group script is rebuilt from the current dataset.
            objrtnval = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If objrtnval <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            'Assigning Session Values returned the OM Layer to controls..
            FnAssgnSessValFrmOM()
            ' Whatever script the data layer returned in evOMSplValue is registered as a startup
            ' script without changes.
            If FnRtnColValue("evOMSplValue") <> "" Then
                strOMSplFuncToCall = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", strOMSplFuncToCall)
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An answer of "1" abandons the pending action. ToolTxt and PrevToolTxt are set to "Z"
            ' and the page returns to the previous toolbar state.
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
            ' After the up navigation is registered, the flag set below is consumed by Page_Load
            ' on a later first (non-postback) load of this page class.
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

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the user's answer to the message page, so the branch order matters. First a
    ''' business-rule override, then the up navigation after a failed load or menu check, then
    ''' returning focus after an event, and finally returning the toolbar to its previous action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            'Start -  Added for BRExceptions --- START
            Dim bytErrAction As Boolean = False
            Dim strErrResVal As String
            Dim strPageID As String
            Dim strErrMsgs() As String
            strErrResVal = HdnErrMsgvalue.Value
            ' A "Y" answer to a BRExceptions message turns on the override flag. The toolbar
            ' action then runs again under the previous operation tag, and the answer is cleared.
            If strErrResVal = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            'End -  Added for BRExceptions --- END

            If Me.ViewState("IsFromPostBack") = "True" Then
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
                ' For example, "True#btnHidden" splits into two parts. Focus goes to btnHidden,
                ' the value becomes "True", and the test below skips to the branch that resets it
                ' to "False". A single "True" part takes the same path without a focus change.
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
                ' On the "C" action with a Process-type message, "N" cancels the action. Any other
                ' answer on a page with child pages stores the current tag for FnAsgnSessionVar
                ' and makes "M" the action to return to.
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
                If bytErrAction = True Then
                    Me.ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                Else
                    ' A view-type screen returning to "V" is switched to "Z", and that action is
                    ' run immediately.
                    If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                        Me.ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                        FnToolbarActions(Me.ViewState("PreTBAction"), True)
                    End If
                End If
                ' Every branch ends with the operation tag and ToolTxt set to PreTBAction. The
                ' parked history is restored if its first element matches, and the previous
                ' toolbar state is re-applied.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                ToolTxt.Value = Me.ViewState("PreTBAction")
                FnRecModifyStatus(True)

                FnChangeToPreTBAction()
            Else
                Me.ViewState("IsFromEvent") = "False"
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ' Drops the page's object and value fields at the end of the request. Anything needed
            ' later must already be in Session or ViewState by this point.
            ActionTag = Nothing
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
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Init Screen Session Variables"
    Private Function FnInitScrSessions() As Object
        Try
            Dim strTemp As String
            ' The old hidden value is kept so that each query parameter missing from this request
            ' falls back to the same position in the previous value. Example: MID=7 and SCR=X with
            ' an old value "5|Y|P|Q" gives "7|X|P|Q".
            strTemp = HdnPageQryStrVal.Value

            'Module Name
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strTemp, 1) & "|"
            End If

            'Screen Code
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 2) & "|"
            End If

            'Product TId
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 3) & "|"
            End If

            'Key Field/Value Pairs
            If Request.QueryString("ACR") <> "" Then
                ' ACR is the last part and has no trailing pipe. A non-empty ACR is also copied
                ' into HdnStrTag.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 4)
            End If

            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Radio Button Return Selected Value"
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            ' Checked is read late-bound, so any control with a Checked property works. The result
            ' is "Y" or "N".
            Return IIf(Ctrl.Checked = True, "Y", "N")

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Radio Button Check / Uncheck"
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control. "y", "", Nothing or any other value unchecks
            ' it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Check NULL"
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' DBNull becomes "" for "String" and 0 for the three integer types and "Double". Other
            ' type names leave the value as it is.
            Select Case UCase(Trim(StrType))
                Case UCase("String") : If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64") : If IsDBNull(strValue) Then strValue = 0
                Case UCase("Double") : If IsDBNull(strValue) Then strValue = 0

            End Select
            ' The Replace and Trim calls always return text with every line break removed. A null
            ' Int32 therefore comes back as "0", and "A" followed by CRLF and "B" becomes "AB".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Childpage identity Function"
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD parameter or "NO" means a standalone page, and "YES" means a child
            ' page. Any other value leaves IsChildPage unchanged. The result goes into ViewState
            ' for postbacks.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " To get the action to be taken by the child page "
    Private Function FnGetItAction() As Object
        Try
            Dim strHdnValue As String
            strHdnValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Both the parent's toolbar action and the CALLED key string must be stored for this
            ' screen. The action becomes the operation tag, and then the key fields are filled
            ' from CALLED.
            If Not (Session(strHdnValue & "PrntTlBarAXN") Is Nothing) Then
                If Not (Session(strHdnValue & "CALLED") Is Nothing) Then
                    Call FnChangeColValues("evOprtnTag", CStr(Session(strHdnValue & "PrntTlBarAXN")), False)
                    Call ProcRetKeyFldValFrmSes(Session(strHdnValue & "CALLED"))                    ' Procedure to fetch the Key Field values from the Session object based on the Key Words
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Forming Tasks to be performed by the child page"
    ''' <summary>
    ''' Builds one client FnTaskGroupsProp call per TBLOMTASK row that has a CTLID, with the flags
    ''' lower-cased. Example: CTLID "TXTSI_No" with ENABLE "False" gives
    ''' "FnTaskGroupsProp('TXTSI_No','false','','','','')". The last non-empty FOCUSTOCTRL wins. The
    ''' single empty row from FnInitDataset produces no call.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim CntI As Integer
            Dim CtrlID, Enable, Visible, [Readonly], RowHide, FocusToCtrl, ClearCtl As String
            With dsFlds.Tables("TBLOMTASK")
                For CntI = 0 To .Rows.Count - 1
                    With .Rows(CntI)
                        CtrlID = ""
                        CtrlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                        Enable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                        Visible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                        [Readonly] = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                        RowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                        ClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                        FocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))

                        If CtrlID <> "" Then
                            FnOMTaskGroupsProp = FnOMTaskGroupsProp & "FnTaskGroupsProp('" & CtrlID & "','" & Enable & _
                                                 "','" & Visible & "','" & [Readonly] & "','" & RowHide & _
                                                  "','" & ClearCtl & "')" & vbCrLf
                            If FocusToCtrl <> "" Then ViewState("FocusToCtrl") = FocusToCtrl ' Assigning the Cntrl to be focused
                        End If

                    End With
                Next
            End With
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Getting the OM Task Groups Property based on the functionid, Version No and Source From"
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet) As Object
        Try
            Dim StringTaskGroup As String
            StringTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If StringTaskGroup <> "" Then
                ' The Boolean passed to ProcRegStartOMTask is False when no "OMTask" script is
                ' registered yet and True when one already is. Both branches keep the script in
                ' ViewState so Page_PreRender can register it again.
                If IsStartupScriptRegistered("OMTask") = 0 Then
                    ViewState("OMTaskGroup") = StringTaskGroup
                    Call ProcRegStartOMTask(StringTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = StringTaskGroup
                    Call ProcRegStartOMTask(StringTaskGroup, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then Call SetFocus(CStr(ViewState("FocusToCtrl"))) ' Focuses to the control
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Over Riding the Caption value based on the LangCode recd"
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnFnd As Boolean
        Dim XmlNlst As XmlNodeList
        Dim XmlNd As XmlNode
        Dim StrXpath As String
        Try
            blnFnd = False
            ' Nothing and "" compare equal in VB, so an empty resource value leaves the XML
            ' untouched. The original caption is then returned.
            If ResValue <> Nothing Then
                ' Finds the Table element whose PageCtlName equals StrName and overwrites its
                ' first PageCtlCaption. The new text is returned only when that element exists.
                StrXpath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XmlNd = xmlDoc.SelectSingleNode(StrXpath)
                If Not IsNothing(XmlNd) Then
                    XmlNlst = XmlNd.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlNlst.Count > 0 Then XmlNlst.Item(0).InnerText = ResValue : blnFnd = True
                End If
            End If
            If blnFnd = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Assiging to session object the values sent from OM "
    Private Function FnAssgnSessValFrmOM() As Object
        Try
            Dim strOMTagVal(), strOMTagVal1() As String
            Dim intI, intLen As Integer
            ' evOMSessionValue holds comma-separated key|value pairs. Example: "evBrId|01,evX|"
            ' sets Session("evBrId") to "01" and Session("evX") to "". An entry without a pipe, or
            ' with an empty key, is skipped.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                strOMTagVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intLen = strOMTagVal.Length - 1
                For intI = 0 To intLen
                    If strOMTagVal(intI) <> "" Then
                        ' The ReDim is replaced straight away by the array that FnSplit returns.
                        ReDim strOMTagVal1(2)
                        strOMTagVal1 = FnSplit(strOMTagVal(intI), "|")

                        If strOMTagVal1(0) <> "" AndAlso strOMTagVal1.Length > 1 Then
                            Session(strOMTagVal1(0)) = strOMTagVal1(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Split Function"
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        FnSplit = Nothing
        Try
            FnSplit = Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Control Specific Task for Page related Objects"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CstId"

            End Select
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Modify the record status while editing"
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrEleArray() As String
            ' Without the flag, history is parked when the action changed. Example: "M#Z#" with
            ' ToolTxt "Z" moves into ViewState and the hidden field is cleared. With the flag, it
            ' is put back only when its first element equals ToolTxt again.
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    StrEleArray = Split(HdnDynTlBrChange.Value, "#")
                    If StrEleArray(0) <> ToolTxt.Value Then             'If user is editing the record updating Tag as M.
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                'If Wrong pass word is given then retaining the tag to Modify.
                If ViewState("DynTlBar") <> "" Then
                    StrEleArray = Split(ViewState("DynTlBar"), "#")
                    If StrEleArray(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "  Process Return Key Field Values from Session "
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            ' Position 2 of the split key string is the toolbar action and position 3 is the SI
            ' number. Only position 3 fills a control, TXTSI_No.
            Dim Strtemp2() As String = Split(KeyWords, StrSeperator)
            Dim i As Integer

            For i = 3 To Strtemp2.Length - 1
                Select Case i
                    Case 3
                        CType(TXTSI_No, TextBox).Text = Strtemp2(3).ToString
                End Select
            Next
            If Strtemp2.Length > 2 Then
                ' "C" keeps "C" in ToolTxt but runs the toolbar action for "M". An empty action
                ' runs "Z", and any other value runs as given. Fewer than three parts set "Z"
                ' without running any action.
                Select Case Strtemp2(2)
                    Case "C"
                        ToolTxt.Value = Strtemp2(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = Strtemp2(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"

            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to assign tooltxt value to the Session Variable"
    Function FnAsgnSessionVar() As Object
        Try
            ' A tag stored by btnHdnErrMsg_ServerClick takes priority over the current operation
            ' tag. Only its first character is passed on, with "G" mapped to "N". FnRetSessionVar
            ' reads the result on the child page.
            If ViewState("OprtnTagTemp") <> Nothing Then                                            'As the Tagvalue for M and F is same hence changed form menu
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Re-Assign Toolbar tag value from Session Variable"
    Function FnRetSessionVar()
        Try
            ' A view-type screen always uses "V". Otherwise the parent's passed action becomes the
            ' toolbar text and operation tag, and then the controls are copied into the dataset.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            Call FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()
            Exit Function

        Catch
            Throw
        End Try

    End Function
#End Region

#Region "Insert Mode Operations"
    Public Function FnSaveValues() As Object
        Try
            ' Order matters here. The controls go into the dataset first, and the timestamp is set
            ' as date, two spaces, then time of day. The entity array and dataset are then
            ' serialized for FnSetToDB. The reply in element 1 is parsed back into both, and
            ' element 0 ("-1" on success) is returned.
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching The Values From DataBase "
    Public Function FnRetValues() As String
        Try
            ' Same sequence as FnSaveValues but through FnFetchFrmDB. The record returned depends
            ' on the entity values and dataset sent with the call, not on which fetch function is
            ' used.
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching the values from the Unauthorised Table "
    Public Function FnGetUnauthorised() As String
        Try
            ' Same body as FnRetValues; ProcGetUnauthorised decides what the page does with the
            ' result.
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching the values from the History Table"
    Public Function FnGetHistoryValues() As String
        Try
            ' Same body as FnRetValues; ProcGetHistoryAction decides what the page does with the
            ' result.
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "  Select to validate Prerequisites "
    Public Function FnGetDraftValues() As String
        Try
            ' Same body as FnRetValues; ProcGetDraftAction decides what the page does with the
            ' result.
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)   'values to Event Collections
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Delete Mode Operations "
    Public Function FnDeleteValues() As String
        Try
            ' Here the timestamp is set before the controls are copied into the dataset. Both
            ' steps still come before serialization, so FnDeleteFrmDB receives the same inputs as
            ' a save would.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim StrCommand() As String
            Call FnAssignToDataset()                                                                'Assigns to dataset
            StrCommand = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Typed Dataset Structure Definition"
    Public Function FnInitDataset()
        Try
            Dim dtType As Type
            Dim dtClmns As DataColumnCollection
            Dim dtRow As DataRow
            ' Builds a new "DETAIL" dataset with four tables. Each table gets exactly one empty
            ' row before its columns are added, so every cell starts as DBNull. Page_Load takes
            ' the XML schema from this structure, ProcPrintAction reads URL from TBLCONTROLDEF row
            ' 0, and FnOMTaskGroupsProp reads TBLOMTASK.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("CRT_tPenWaiReg")
            dtRow = dsFlds.Tables("CRT_tPenWaiReg").NewRow
            dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("CRT_tPenWaiReg").Columns
            With dtClmns
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("Date_Of_Receipt", System.Type.GetType("System.String"))
                .Add("LANo", System.Type.GetType("System.String"))
                .Add("Branch_Id", System.Type.GetType("System.String"))
                .Add("DProduct_Name", System.Type.GetType("System.String"))
                .Add("Product_Name", System.Type.GetType("System.String"))
                .Add("AccNo", System.Type.GetType("System.String"))
                .Add("Name_Of_The_Party", System.Type.GetType("System.String"))
                .Add("Name_Of_Gurantor", System.Type.GetType("System.String"))
                ' The amount columns are Double, while the date columns in this table are stored
                ' as strings.
                .Add("Loan_Amount", System.Type.GetType("System.Double"))
                .Add("Total_Dues", System.Type.GetType("System.Double"))
                .Add("Int_Penalty_Charge", System.Type.GetType("System.Double"))
                .Add("Penalty_Waived", System.Type.GetType("System.Double"))
                .Add("Dat_Of_Sanction", System.Type.GetType("System.String"))
                .Add("Tot_Amt_Collected", System.Type.GetType("System.Double"))
                .Add("Dat_Of_Collection", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            dtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("TBLCONTROL").Columns
            With dtClmns
                .Add("OprBrID", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtClmns
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLOMTASK")
            dtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("TBLOMTASK").Columns
            With dtClmns
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With

        Catch
            Throw
        End Try
    End Function
#End Region

End Class
