' The template methods this page lacked, written after UL_BDPSANC_Add's with this page's controls and tables.
Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs the whole screen lifecycle on each request. In order, it checks the login, restores the
    ''' child-page flag, validates the menu, loads the entity collection and the dataset, and on
    ''' first load builds captions, runs any pending parent or GetIt action and applies the init
    ''' functions. It ends by writing state back to storage for the next request. Each early Exit
    ''' Sub skips that final write-back.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim StrSessionTimOut As String
            ' Session.Timeout is in minutes, so it is multiplied by 60 and 1000 to give the
            ' milliseconds window.setTimeout expects; a 20-minute timeout gives 1200000.
            StrSessionTimOut = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrSessionTimOut)

            ' A missing session value compares equal to "" in VB, so both an absent and an empty
            ' user id send the browser to the login page.
            If Session("evUsrId") = "" Then
                Dim strLoginScript As String
                strLoginScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginScript)
                Exit Sub
            End If

            ' On first load the child flag comes from the CHILD query value and the pipe-joined
            ' page key is built. On postbacks the flag is read back from ViewState, because the
            ' field does not survive between requests.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState.Item("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID
            Dim AryCoMnuId() As String
            ' Part 1 of HdnPageQryStrVal, written by FnInitScrSessions on first load, is the menu
            ' id checked here together with user, branch, job role and the current date and time.
            AryCoMnuId = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' "-1" in element 0 lets loading continue. Any other value blocks the page. The first
            ' time, element 1 is shown through the message page and IsFromPostBack is set. On a
            ' later pass with the flag set, the page goes straight up through ProcBtnUp.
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

            ' The screen type is moved from the session into ViewState and the session copy is
            ' blanked, so it is taken once and not seen by the next screen that reads evScrType.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState.Item("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""

                HdnScrType.Value = Trim(Me.ViewState.Item("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()

            If IsPostBack = False Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' An operation tag starting with "V" means view. The dataset is then restored from
                ' the session instead of being built empty, and entity variables are not
                ' reinitialised.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML is filled in once and kept both on objOMan and in ViewState. The
                ' postback branch below restores it from ViewState instead of rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                Dim XmlDocCaptn As XmlDocument
                XmlDocCaptn = New XmlDocument
                XmlDocCaptn.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlDocCaptn)
                StrXmlCaption = XmlDocCaptn.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState.Item("StrXmlCaption") = StrXmlCaption
                ' The schema of the freshly built dataset is kept so that FuncGetXMLString can
                ' parse server replies back into dsFlds on later requests.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState.Item("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date(), Global_asax.DateFormat), "PageLoad")

                Dim StrTTCtlText As String

                ' Both assignments go to the same variable, so only the second result is kept when
                ' this block finishes.
                StrTTCtlText = Format(TTDDate_Of_Receipt.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDate_Of_Sanction.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is set by BtnParent_ServerClick or by btnHdnErrMsg_ServerClick. It
                ' is removed before acting on it, so it is handled only on this one fresh load.
                If Session("BtnTriggered") Is Nothing = False Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf (Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp") Then
                        Dim StrPrntTlBar As String
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Session keys are prefixed with part 2 of the page key, the screen id. An
                        ' empty stored parent toolbar action ends the load here, before the
                        ' storage write-back at the end.
                        StrPrntTlBar = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrPrntTlBar = "" Then
                            Exit Sub
                        End If

                        ' The parent's toolbar action becomes the operation tag. The entity
                        ' collection and the dataset are reloaded, and the screen-keyed dataset is
                        ' parked in Session("Dsflds") before the task and toolbar steps run.
                        FnChangeColValues("evOprtnTag", StrPrntTlBar, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()

                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        ' After the toolbar action, dsFlds is replaced by the copy parked in
                        ' Session("Dsflds"), that key is removed, and the controls are filled
                        ' again from it.
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' A child page shows the Parent button, starts with an empty dataset and takes the
                ' parent's action through FnRetSessionVar. A top-level page shows Close and is
                ' cancelled to its idle state when the toolbar holds "Z" or nothing.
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
                    ' As with the menu check, "-1" means continue. Any other result marks
                    ' IsFromPostBack and shows the message page for the current operation letter.
                    ObjInit = FnPageInitFuncs()
                    If ObjInit <> "-1" Then
                        Me.ViewState.Item("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()

                    ' Prefixing the current toolbar value and "#" lets FnRecModifyStatus later
                    ' compare element 0 of this value with ToolTxt.
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState.Item("DefaultOMTask") = ViewState.Item("OMTaskGroup")

                End If

            Else

                ' On postbacks the caption and the schema come back from ViewState, and objOMan is
                ' given them again because it is rebuilt each request.
                StrDetXmlSchema = Me.ViewState.Item("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState.Item("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                GetEntColFrmStorage()
                GetDsfldsFrmSession()

            End If
            ' Writing the entity collection and the dataset back on every completed request is
            ' what lets the next request's Get calls find them.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNHiddBrid.Value = Session("evBrId")
            HDNBusnsDate.Value = Session("evBusnsDt")
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Runs after all events of the request, so it sees every script and ViewState value they set.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim PrntIDs As String
            PrntIDs = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' On first load the parent's toolbar action and its CALLED key values are removed.
            ' They can therefore reach FnGetItAction only during that first request.
            If IsPostBack = False Then
                If Session(PrntIDs & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(PrntIDs & "PrntTlBarAXN")
                End If
                If Session(PrntIDs & "CALLED") Is Nothing = False Then
                    Session.Remove(PrntIDs & "CALLED")
                End If
            End If

            ' FnExecuteTask(True) runs only when no startup script under the key "ExecuteTask" has
            ' been registered yet in this request.
            If IsStartupScriptRegistered("ExecuteTask") = False Then
                FnExecuteTask(True)
            End If
            ' The task-group script kept in ViewState is registered on every render, so the
            ' enable, visible and read-only states it sets are applied again after each postback.
            If ViewState.Item("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState.Item("OMTaskGroup"), False)
            End If

            Dim strStartupScript_Prerendr As String
            strStartupScript_Prerendr = "<script language=JavaScript>"
            strStartupScript_Prerendr = strStartupScript_Prerendr & "fnOnProcessEnd();<"
            strStartupScript_Prerendr = strStartupScript_Prerendr & "/script>"

            ' Pairs with the fnOnProcessStart attribute added in btnHidden_ServerClick, giving the
            ' client a start and end signal around server work.
            RegisterStartupScript("OnProcessEnd", strStartupScript_Prerendr)
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar letter comes from the hidden ToolTxt field posted by the client; False is passed
    ''' as FnToolbarActions' second argument.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick

        Try
            Dim objValue As Object
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")

            ' "-1" from the UI event functions means success. Otherwise IsFromEvent holds
            ' "True#btnHidden", which btnHdnErrMsg_ServerClick splits to return focus to this
            ' control after the message is dismissed.
            objValue = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If objValue <> "-1" Then
                Me.ViewState.Item("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)

                ' On failure, any control-state rows the server put into TBLOMTASK are still
                ' turned into script and registered.
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            ' On success, controls are refreshed from the returned dataset and session values sent
            ' by the server are applied.
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            Dim strJS As String
            ' Any text in evOMSplValue is registered as a startup script exactly as received.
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

            ' "1" in HdnErrMsgvalue puts both the current and the previous toolbar value back to
            ' "Z" before restoring the previous toolbar state; any other value runs the GHU
            ' toolbar action.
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
            ' The flag is set after going up and is read and removed by Page_Load's first-load
            ' branch.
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

            FnGetIt()

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    ''' <summary>
    ''' Runs when the user dismisses a server message. HdnErrMsgvalue carries the answer. "Y" on a
    ''' message of type BRExceptions repeats the toolbar action with overrides allowed. Any other
    ''' answer either leaves the page, clears an event flag, or rolls the screen back to the action
    ''' kept in PreTBAction.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnIgnoreBr As Boolean = False
            Dim StrBrActions As String

            StrBrActions = HdnErrMsgvalue.Value

            If StrBrActions = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                ' blnAllowOverride is passed into every save, fetch and delete call, so the
                ' repeated action is sent with override set.
                FnChangeColValues("evOprtnTag", ViewState.Item("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else

                ' IsFromPostBack was set when a blocking message was shown on load. Dismissing it
                ' leaves the page, sets BtnUp for a child, clears the flag and blanks the
                ' screen-keyed stored entity collection and dataset.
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

                    ' Split always yields at least one element. "True#btnHidden", for example,
                    ' gives two parts: the flag becomes "True" and focus goes to btnHidden. Three
                    ' or more parts leave the value untouched.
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

                ' After an event message the flag is already "True", so only the Else branch runs
                ' and resets it to "False".
                If Me.ViewState.Item("IsFromEvent") <> "True" Then

                    ' A create ("C") that returned a Process message is special. Answering "N"
                    ' keeps the current data instead of cancelling. With a child page, the
                    ' operation tag is saved for FnAsgnSessionVar and the screen returns to "M".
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
                    ' Unless that ignore case applies, the screen always rolls back to "Z" and is
                    ' cancelled.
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
                    ' Whatever PreTBAction now holds becomes both the operation tag and the
                    ' toolbar value, and the dynamic-toolbar value parked earlier is restored when
                    ' its letter matches.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    Me.ViewState.Item("IsFromEvent") = "False"

                End If

            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Releases the page's object references at the end of the request. Values needed later live in
    ''' ViewState or the session, which Page_Load reads back.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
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
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Builds HdnPageQryStrVal as four pipe-joined parts, MID|SCR|MPT|ACR. Each part comes from the
    ''' query string when present, or else from the same part of the previous value. For example, a
    ''' previous "5|X|P|T" with only SCR=Y in the query gives "5|Y|P|T".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strTemp As String = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else : HdnPageQryStrVal.Value = FnRetPageHdnVal(strTemp, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 4)
            End If

            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)  '<-Function Call to Collect the Task Id from the Query String Value(Value Stored in the Hidden Variable)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Ctrl is late-bound, so any control exposing Checked works; the result is "Y" when checked
    ''' and "N" otherwise.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else : Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control; "y", "", "N" and anything else uncheck it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else : Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Maps DBNull to "" for String or to 0 for the listed numeric types, matched without regard to
    ''' case. It then strips CR and LF characters and trims. For example, DBNull with "Int32"
    ''' returns "0", and " a" &amp; vbCrLf &amp; "b " returns "ab".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD value or "NO" clears the flag and "YES" sets it; any other value
            ' leaves the field as it was. The result is stored in ViewState for Page_Load to
            ' restore on postbacks.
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
    ''' <summary>
    ''' Acts only when both screen-keyed session values are present. Page_PreRender removes them on
    ''' first load, so this can only take effect during that first request.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrPrntPrgrm As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)          'Hidden Variable Stores the Screen ID of the Child Page
            If Not Session(StrPrntPrgrm & "PrntTlBarAXN") Is Nothing Then                 'Checking the Whether the Child Page is Invoken thru a Session Call
                If Not Session(StrPrntPrgrm & "CALLED") Is Nothing Then                 'If the Page is Invoked thru a Session Call and is a Child Page then it Retrvies "Key Table Field Values" from Parent Page Separated by Commas ( , )
                    FnChangeColValues("evOprtnTag", Session(StrPrntPrgrm & "PrntTlBarAXN"), False)            'Dynamic Toolbar Action of the Parent Page
                    ProcRetKeyFldValFrmSes(Session(StrPrntPrgrm & "CALLED")) '< Function Call to Collect the Form Primary Key Field Values from the Parent Page in a Session Variable  separated by Commas - ( , )
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Turns each TBLOMTASK row with a non-empty CTLID into one FnTaskGroupsProp(...) line of
    ''' script. The flag columns are lowercased and the control id is kept as is. A row with CTLID
    ''' "TXTSI_No", ENABLE "N" and VISIBLE "Y" gives FnTaskGroupsProp('TXTSI_No','n','y','','','').
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            For i As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dtTskGrp As DataRow = dsFlds.Tables("TBLOMTASK").Rows(i)

                Dim StrCtlId As String
                Dim StrEnbl As String
                Dim StrVisib As String
                Dim StrReadOnly As String
                Dim StrRowHide As String
                Dim StrClearCtl As String
                Dim StrFocusToCtrl As String

                StrCtlId = ""
                StrCtlId = Trim(FnChkDBNull(dtTskGrp.Item("CTLID"), "String"))
                StrEnbl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ENABLE"), "String")))
                StrVisib = LCase(Trim(FnChkDBNull(dtTskGrp.Item("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(dtTskGrp.Item("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(dtTskGrp.Item("FOCUSTOCTRL"), "String"))

                If StrCtlId <> "" Then

                    FnOMTaskGroupsProp &= "FnTaskGroupsProp('" & StrCtlId & "','" & StrEnbl & "','" & StrVisib & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf

                    ' When several kept rows name a focus control, the last one wins in ViewState.
                    If StrFocusToCtrl <> "" Then
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next
            ' With no kept rows the accumulator was never assigned and returns Nothing, which
            ' callers treat the same as "".
            Return FnOMTaskGroupsProp

        Catch
            Throw
        End Try
    End Function
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTask As String = FnOMTaskGroupsProp(dsFlds)
            ' The script is kept in ViewState in both branches so that Page_PreRender registers it
            ' again on later postbacks. True is passed only when an "OMTask" script is already
            ' registered in this request.
            If StrOMTask <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, False)
                Else : ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks up the DETAIL/Table element whose PageCtlName equals StrName and writes ResValue into
    ''' its first PageCtlCaption. It returns ResValue when that write happened and strCaptn
    ''' otherwise, including when ResValue is Nothing or "".
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnAsgnCapVal As Boolean = False
            If ResValue <> Nothing Then
                Dim StrXPath As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim xmlNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(xmlNode) Then
                    Dim xmlNdeLst As System.Xml.XmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNdeLst.Count > 0 Then
                        xmlNdeLst.Item(0).InnerText = ResValue
                        blnAsgnCapVal = True
                    End If
                End If
            End If
            If blnAsgnCapVal Then
                Return ResValue
            Else : Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnAssgnSessValFrmOM()
        Try
            ' evOMSessionValue holds comma-separated name|value pairs. "BrCode|001,Mode|E", for
            ' example, sets Session("BrCode") to "001" and Session("Mode") to "E".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrArrSessVarValues() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i As Integer = 0 To StrArrSessVarValues.Length - 1
                    If StrArrSessVarValues(i) <> "" Then
                        Dim StrArrTemp(2) As String
                        StrArrTemp = FnSplit(StrArrSessVarValues(i), "|")
                        ' Entries with no "|" or an empty name are skipped, and any parts after
                        ' the second "|" are ignored.
                        If StrArrTemp(0) <> "" AndAlso StrArrTemp.Length > 1 Then
                            Session(StrArrTemp(0)) = StrArrTemp(1)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrArrValues() As String
            ' Uses the VB Split function, so an empty input yields a one-element array holding "".
            StrArrValues = Split(Value, Splitter)
            Return StrArrValues
        Catch
            Throw
        End Try
    End Function
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case Else
            End Select
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' False stashes the dynamic-toolbar value in ViewState when its leading letter no longer
    ''' matches ToolTxt. True, after an error message, puts it back when the letter matches again.
    ''' "M#..." with ToolTxt "Z" is stashed, then restored once ToolTxt returns to "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim StrArr() As String = Split(HdnDynTlBrChange.Value, "#")
                    If StrArr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim StrArr() As String = Split(ViewState("DynTlBar"), "#")
                    If StrArr(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            ' Element 2 of the parent's key string is its action and element 3 is SI_No; elements
            ' 0 and 1 are not read here.
            Dim Strtemp2() As String = Split(KeyWords, StrSeperator)
            Dim i As Integer

            For i = 3 To Strtemp2.Length - 1
                Select Case i
                    Case 3
                        CType(TXTSI_No, TextBox).Text = Strtemp2(3).ToString
                End Select
            Next
            If Strtemp2.Length > 2 Then
                Select Case Strtemp2(2)
                    ' A parent in create mode ("C") keeps "C" in ToolTxt but runs the toolbar as
                    ' "M". An empty action runs "Z", and any other letter runs itself.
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
                ' With fewer than three parts the toolbar is set to "Z" without running any
                ' toolbar action.
                ToolTxt.Value = "Z"

            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Stores the first letter of the saved operation tag, or of the current tag when none was
    ''' saved, for a child page to take. "G" is mapped to "N", so "GX" gives "N" and "M" gives "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else : Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else : Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnRetSessionVar()
        Try
            ' A view screen type forces "V"; otherwise the child takes the action its parent
            ' stored in Session("ParentPgAction").
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If

            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies controls into the dataset, stamps evDateTime and sends the entity collection with the
    ''' dataset as XML to the server. The reply's element 1 is parsed back into both using the
    ''' schema kept by Page_Load. Element 0 is returned as the status, and the task runs afterwards.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnSaveValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' FnRetValues, FnGetUnauthorised, FnGetHistoryValues and FnGetDraftValues run identical code.
    ''' What each fetches depends only on the state already held in ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnRetValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetUnauthorised = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetHistoryValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetDraftValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues, but the XML goes to FnDeleteFrmDB.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArrRtnVal() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnDeleteValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds a new DETAIL dataset of four tables, each with one row added before its columns.
    ''' Every field of that row therefore starts as DBNull, which FnChkDBNull turns into "" or 0.
    ''' The blank TBLOMTASK row is skipped by FnOMTaskGroupsProp because its CTLID reads as "".
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim dtRow As DataRow
            Dim dtColln As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("CRT_tStaff_Loan_App_Master")
            dtRow = dsFlds.Tables("CRT_tStaff_Loan_App_Master").NewRow
            dsFlds.Tables("CRT_tStaff_Loan_App_Master").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("CRT_tStaff_Loan_App_Master").Columns()
            With dtColln
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("Date_Of_Receipt", System.Type.GetType("System.String"))
                .Add("Branch", System.Type.GetType("System.String"))
                .Add("Loan_Application_No", System.Type.GetType("System.String"))
                .Add("Employee_No", System.Type.GetType("System.String"))
                .Add("Employee_Name", System.Type.GetType("System.String"))
                .Add("Designation", System.Type.GetType("System.String"))
                .Add("BranchWhereWorking", System.Type.GetType("System.String"))
                .Add("Type_Of_Loan", System.Type.GetType("System.String"))
                .Add("Purpose", System.Type.GetType("System.String"))
                ' These three amount columns are typed Double; all other fields are strings.
                .Add("Loan_Amount_Requested", System.Type.GetType("System.Double"))
                .Add("Amount_Recommended", System.Type.GetType("System.Double"))
                .Add("Amount_Sanctioned", System.Type.GetType("System.Double"))
                .Add("Date_Of_Sanction", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROL")
            dtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLCONTROL").Columns
            With dtColln
                .Add("HiddBrid", System.Type.GetType("System.String"))
                .Add("HiddDate", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtColln
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLOMTASK")
            dtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLOMTASK").Columns
            With dtColln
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

End Class
