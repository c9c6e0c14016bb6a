Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Calls InitializeComponent during page Init. A failure there is published, its message is
    ''' stored in Session("TTErrMsg"), and the user is sent to the shared error page, like every
    ''' other handler here.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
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
            Dim StrSessionExp As String
            Dim StrArrMnuAccess() As String
            Dim StrScript As String
            Dim objXmlCap As XmlDocument
            Dim RetVal As Object
            ' Session.Timeout is in minutes, so it is multiplied by 60 * 1000 to get the
            ' milliseconds setTimeout expects. For example, 20 minutes gives 1,200,000 ms before
            ' FnSessionEnded runs on the client.
            StrSessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrSessionExp)
            ' A missing session entry also matches here, because VB treats Nothing as equal to an
            ' empty string. In that case the login redirect script is registered and the rest of
            ' the load is skipped, including the storage writes at the end.
            If Session("evUsrId") = "" Then
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrScript)
                Exit Sub
            End If
            ' On the first request the child-page status is worked out and the screen sessions are
            ' set up. On a postback the status comes back from ViewState instead.
            If Not (IsPostBack) Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            ' UNQID must be set before the menu check below, which passes it as its first
            ' argument.
            Session("UNQID") = Session.SessionID
            ' FnRetPageHdnVal picks one part of the pipe-separated HdnPageQryStrVal value.
            ' ProcBtnUp builds that value as MId|ScrId|MenuPath|AccessRights and reads index 1 as
            ' MID, so index 1 here is the menu id.
            StrArrMnuAccess = objSecurity.FuncisMnuValid(CStr(Session("UNQID")), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), CStr(Session("evBrId")), CStr(Session("evJobRole")), StrErrMsg)
            ' Any first element other than "-1" stops normal loading. The first time, the page
            ' shows StrArrMnuAccess(1) as a message and marks IsFromPostBack. The next time
            ' through, it navigates up instead, and btnHdnErrMsg_ServerClick does the same when
            ' the message is answered.
            If Not (StrArrMnuAccess(0) = "-1") Then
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
            ' The screen type is copied into ViewState and cleared from Session, so only one load
            ' consumes it. Later postbacks read it from ViewState.
            If Session("evScrType") <> Nothing And Not (Trim(Session("evScrType")) = "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If
            ' The entity collection comes from Session under the screen id, or is built fresh when
            ' absent. ProcRefreshSessions then runs against it.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not (IsPostBack) Then
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' An operation tag starting with "V" reuses the field dataset already held in
                ' Session. Any other tag starts from a new dataset and a new entity collection.
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                ' The caption XML is loaded into a document, filled in by ProcAsgnValToCaptn, and
                ' serialized back. It is cached in ViewState together with the dataset schema, so
                ' postbacks (the Else branch below) can restore both without rebuilding them.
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
                Format(TTDDateOfSanction.Text, Global_asax.DateFormat)
                Format(TTDDateOfExpiry.Text, Global_asax.DateFormat)
                Format(TTDTransactionDate.Text, Global_asax.DateFormat)
                FnFillcombo(CBODODUnderLein, "DODLEIN")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is set by BtnParent_ServerClick ("BtnParent") or by
                ' btnHdnErrMsg_ServerClick ("BtnUp") before the browser navigates away. It is read
                ' here on the target page's first load and removed at once, so it acts only one
                ' time.
                If Not (Session("BtnTriggered") Is Nothing) Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The stored parent toolbar action is keyed by screen id (index 2). An
                        ' empty value ends the load here, which skips the storage writes at the
                        ' end of this method.
                        StrScript = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrScript = "" Then
                            Exit Sub
                        Else
                            ' Replays the stored toolbar action. The operation tag is set and
                            ' state is reloaded from storage. Session("Dsflds") is seeded from the
                            ' screen-keyed copy so that FnExecuteTask and FnToolbarActions work on
                            ' it. It is then taken back into dsFlds and the temporary key is
                            ' removed.
                            FnChangeColValues("evOprtnTag", StrScript, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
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
                ' For tags not starting with "V", a child page shows the Parent button and reloads
                ' its dataset from session values. A top-level page shows Close and runs a cancel
                ' when ToolTxt is "Z" or empty.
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
                    ' FnPageInitFuncs returns "-1" when loading should go on. Any other result
                    ' shows the message page, using the first letter of the operation tag, and
                    ' marks IsFromPostBack so that answering the message navigates up.
                    RetVal = FnPageInitFuncs()
                    If Not RetVal = "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' Prepends the current toolbar value and a "#" to the existing value. For
                    ' example, "Z" and "abc" become "Z#abc".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' Postback path: restores the caption and schema cached on the first load, then
                ' reloads the entity collection and dataset from Session.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Every path that reaches this point saves the entity collection and dataset back to
            ' Session, so the next request can reload them under the same screen id.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNOprBrID.Value = CStr(Session("evBrId"))
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim StrOnPRe As String
            Dim StrPageID As String
            ' Index 2 is the screen id, used to build the session keys.
            StrPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (IsPostBack) Then
                ' On a first load, the parent action and CALLED keys are removed here, after
                ' Page_Load has read them. This way they do not trigger again on a later visit to
                ' this screen.
                If Not (Session(StrPageID & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(StrPageID & "PrntTlBarAXN")
                End If
                If Not (Session(StrPageID & "CALLED") Is Nothing) Then
                    Session.Remove(StrPageID & "CALLED")
                End If
            End If
            ' FnExecuteTask(True) is skipped when a script named "ExecuteTask" was already
            ' registered during this request, so the task script is not added twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            StrOnPRe = "<script language=JavaScript>"
            StrOnPRe = StrOnPRe & "fnOnProcessEnd();<"
            StrOnPRe = StrOnPRe & "/script>"
            ' This script is registered here, after the task scripts above.
            RegisterStartupScript("OnProcessEnd", StrOnPRe)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the trimmed ToolTxt to FnToolbarActions with False as the second argument. The
    ''' Parent/Up replay in Page_Load and the override in btnHdnErrMsg_ServerClick pass True
    ''' instead.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim RetVal As Object
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' "-1" means the UI event routine succeeded. Any other result shows the message page
            ' and stores "True#btnHidden" in IsFromEvent. btnHdnErrMsg_ServerClick later splits
            ' that value to get back "True" and the control to focus.
            RetVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If Not RetVal = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is registered as a startup script exactly as returned, so
            ' it must already be complete script markup.
            If Not (FnRtnColValue("evOMSplValue") = "") Then
                Dim StrVal As String
                StrVal = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrVal)
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error-message value of "1" resets both ToolTxt and PrevToolTxt to "Z" and reverts
            ' to the previous toolbar action. Otherwise the GHU toolbar action runs with the
            ' trimmed ToolTxt.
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

    ''' <summary>
    ''' ProcBtnUp only registers the navigation script. BtnTriggered is set afterwards and is read
    ''' by the target page's first Page_Load.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' ProcBtnClose registers a script that navigates to the top menu entry. If no menu row is
    ''' found, nothing happens.
    ''' </summary>
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to FnGetIt. Page_Load calls FnGetItAction instead when BtnTriggered is "btnGetIt".
    ''' </summary>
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
    ''' Runs when the user answers a message. HdnErrMsgvalue holds the answer, and ViewState carries
    ''' the message text, the previous toolbar action and the postback/event markers set by the code
    ''' that showed the message.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim MsgValue As String
        Dim strMultilineTask() As String
        Dim blnHasProcess As Boolean
        Try
            blnHasProcess = False
            MsgValue = HdnErrMsgvalue.Value
            ' A "Y" answer to a message containing BRExceptions allows the override. The operation
            ' tag goes back to PreTBAction and the toolbar action runs again.
            If MsgValue = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' IsFromPostBack is set by Page_Load before it shows an access or init-failure
                ' message. Answering that message navigates up. A child page also sets BtnUp for
                ' the parent's next load. This screen's stored collection and dataset are cleared,
                ' so GetEntColFrmStorage starts a fresh collection next time.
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
                    ' Example: "True#btnHidden" splits into two parts, so IsFromEvent becomes
                    ' "True" and focus goes to btnHidden. A value with no "#" is kept as it is.
                    strMultilineTask = Me.ViewState("IsFromEvent").Split("#")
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
                ' Any IsFromEvent value other than "True" counts as a toolbar message. For ToolTxt
                ' "C" with a Process message, "N" leads to a cancel. Any other answer on a page
                ' with a child page remembers the operation tag and sets PreTBAction to "M".
                If Not Me.ViewState("IsFromEvent") = "True" Then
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
                        ' When StrScrType and PreTBAction are both "V", PreTBAction is forced to
                        ' "Z" and that toolbar action runs.
                        If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                            Me.ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                            FnToolbarActions(Me.ViewState("PreTBAction"), True)
                        End If
                    End If
                    ' Whatever branch ran, the operation tag and ToolTxt end up equal to
                    ' PreTBAction before reverting to the previous toolbar state.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' Resets the marker so the next message answer goes through the toolbar branch
                    ' again.
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs at the end of every request. State that must survive is already in Session or ViewState
    ''' (written at the end of Page_Load), so clearing these fields only affects the finished
    ''' request. Boolean fields set to Nothing become False.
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
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds 24 entries (ReDim 23 gives indices 0 through 23). Each entry is a Collection with the
    ''' value under key "INNERTEXT" and the variable name under key "NAME". Session values are read
    ''' once, at build time. The operation tag starts as "Z", and the record and OM fields start
    ''' empty.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")
            ColnEntVar(4) = New Collection
            ' Indices 1, 2 and 4 of the page value supply the menu id, screen id and access
            ' rights, the same positions ProcBtnUp uses for MID, SCR and ACR.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")
            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")
            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")
            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")
            ColnEntVar(17) = New Collection
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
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
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Asks the OM manager for the menu entry above this screen. The first argument is screen id +
    ''' user id + time of day. With no table or no rows, nothing is registered and the page stays
    ''' where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMnu As New DataSet
            Dim drwMenu As DataRow
            dsMnu = ObjOmMgr.FnGetUpMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMnu.Tables.Count > 0 AndAlso dsMnu.Tables(0).Rows.Count > 0 Then
                drwMenu = dsMnu.Tables(0).Rows(0)
                ' HdnPageQryStrVal is replaced for a moment with the target row's fields, so
                ' FnRetPageHdnVal can read them, and is restored afterwards. Example: MId "M1",
                ' ScrId "S1", MenuPath "P", AccessRights "A" give "M1|S1|P|A". A type other than
                ' "M" then gives link?ACR=A&MID=M1&SCR=S1&MPT=P, while type "M" uses the link
                ' alone.
                Dim HdnTempVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("AccessRights"), "String").Trim
                Dim strLinkUrl As String = FnChkDBNull(drwMenu("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drwMenu("MnuType"), "String").Trim
                Dim strRetUrl As String
                If strMnuType = "M" Then
                    strRetUrl = strLinkUrl
                Else
                    strRetUrl = strLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = HdnTempVal
                drwMenu = Nothing
                Dim strStScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strRetUrl & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strStScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but uses the top menu entry and registers the script under
    ''' "CloseMenu", so both navigation scripts can be registered in one request without clashing.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsTopMnu As New DataSet
            dsTopMnu = ObjOmMgr.FnGetTopMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsTopMnu.Tables.Count > 0 AndAlso dsTopMnu.Tables(0).Rows.Count > 0 Then
                Dim drwMenu As DataRow
                drwMenu = dsTopMnu.Tables(0).Rows(0)
                Dim HdnTempVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenu("AccessRights"), "String").Trim
                Dim strLinkUrl As String = FnChkDBNull(drwMenu("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drwMenu("MnuType"), "String").Trim
                Dim strRetUrl As String
                If strMnuType = "M" Then
                    strRetUrl = strLinkUrl
                Else
                    strRetUrl = strLinkUrl & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = HdnTempVal
                drwMenu = Nothing
                Dim strStScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strRetUrl & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strStScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores the entity collection in Session under screen id + "EntColl". Add and plain
    ''' assignment both leave the same array under that key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strStorageId & "EntColl") Is Nothing Then
                Session.Add(strStorageId & "EntColl", ColnEntVar)
            Else
                Session(strStorageId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the collection stored by AsgnEntColintoStorage. When the key is absent, as on a first
    ''' visit or after btnHdnErrMsg_ServerClick cleared it, a fresh set is built with procInitEntVar
    ''' instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strStorageId As String
            strStorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(strStorageId & "EntColl") Is Nothing) Then
                ColnEntVar = CType(Session(strStorageId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
