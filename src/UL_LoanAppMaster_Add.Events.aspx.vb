' Runs the web form's lifecycle and its hidden-button postbacks for an add/edit data screen.
' Page_Load checks the session and menu access, then loads the entity collection and the dataset.
' On the first request it builds them, along with the caption XML and schema; on a postback it
' restores them from ViewState and session. It writes them back at the end. The click handlers
' turn client-side actions (toolbar, parent, close, get-it and message replies) into framework
' calls. They coordinate through ViewState flags such as IsFromPostBack, IsFromEvent and
' PreTBAction, and through session keys prefixed with the page value from
' FnRetPageHdnVal(HdnPageQryStrVal.Value, 2). Page_PreRender removes one-shot session keys and
' registers closing scripts, and Page_Unload drops page-level references.
Imports System
Imports System.Xml
Imports System.Xml.Linq
Imports System.Web.UI
Imports System.Web
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBSFRW
Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page


#Region "Global Variables"


    Dim ObjTHEMEPROCBS As DAL_THEMEPROCBS.clsTHEMEPROCBS


#End Region

#Region "Page Events"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim StrSessionExp As String
            Dim StrArrMnuAccess() As String
            Dim StrScript As String
            Dim objXmlCap As Xml.XmlDocument
            Dim RetVal As Object
            'Code  to Avoid Loading of Page when Session Expired
            StrSessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            ' Session.Timeout is in minutes and is converted to milliseconds for setTimeout, so a
            ' 20-minute session schedules FnSessionEnded after 1,200,000 ms.
            RegisterStartupScript("SessionExp", StrSessionExp)

            ' A missing session entry compares equal to an empty string here, so an absent user id
            ' and a blank one both go to the login page, and nothing else in the load runs.
            If Session("evUsrId") = "" Then
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrScript)
                Exit Sub
            End If

            ' IsChildPage is worked out once on the first request and taken from ViewState on
            ' postbacks, so its value stays fixed for the life of the page.
            If Not (IsPostBack) Then
                FnVerifyChildPage()
                FnInitScrSessions()

            Else
                'For Security Reasons
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            ' The session id is copied into UNQID on every request because the menu check and the
            ' audit call below key their entries on it.
            Session("UNQID") = Session.SessionID
            ' ''Code to Avoid Hacking by pressing Back Button of the Browser
            StrArrMnuAccess = objSecurity.FuncisMnuValid(CStr(Session("UNQID")), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), CStr(Session("evBrId")), CStr(Session("evJobRole")), StrErrMsg)
            ' Element 0 equal to "-1" means access is granted. On the first denial the message
            ' page is shown with the text in element 1, and IsFromPostBack is set. A later denial
            ' on the same page then navigates up through ProcBtnUp instead of showing the message
            ' again.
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

            ' The screen type in session is used once: it is moved into ViewState and the hidden
            ' field, then blanked, so a later page does not pick it up.
            If Session("evScrType") <> Nothing And Not (Trim(Session("evScrType")) = "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If
            ' The entity collection must be loaded before ProcRefreshSessions and before any
            ' FnRtnColValue call, because evOprtnTag is read from it.
            GetEntColFrmStorage()

            ProcRefreshSessions()
            If Not (IsPostBack) Then
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                '''Code for Preparing the Entity Variable,DataSet( Dsflds ) and EntCollation + Initializing the Screen Controls
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    ' For operation tags not starting with V, a new dataset and new entity
                    ' variables are built. For a V tag, the dataset already held in session is
                    ' reused.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                '''Code for Assign the Values from Qrystr,Session & Entity Variables to the screen controls (Laoding the Screen with Data)
                ProcAsgnEntValues()

                StrXmlCaption = FnXMLforCaption()
                objXmlCap = New Xml.XmlDocument
                objXmlCap.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objXmlCap)
                StrXmlCaption = objXmlCap.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                ' The dataset schema is cached the same way, so the postback branch can hand it to
                ' objOMan without reinitialising the dataset.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                ' Writes one audit record per first load, holding the session key, user, page
                ' value and formatted current date.
                objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Format(TTDDate_Of_Receipt.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_Query_Raised.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_Reply_Received.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_Sanction.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_Despatch.Text, Global_asax.DateFormat)
                Format(TTDBCSReceivedOn.Text, Global_asax.DateFormat)
                Format(TTDEUCReceivedOn.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_RemainderBCS.Text, Global_asax.DateFormat)
                Format(TTDDat_Of_RemainderEUC.Text, Global_asax.DateFormat)
                'Code for Preparing Open Page Data  
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' View-mode screens run their open action only after captions and schema are
                    ' in place.
                    ProcViewPgOpenAction()
                End If

                ' 'Calling of FnGetItAction action if form( Popup) Closed by pressing "X" in The Title bar(Making use of Hidden Buttons).
                If Not (Session("BtnTriggered") Is Nothing) Then
                    ' BtnTriggered is written by BtnParent_ServerClick ("BtnParent") and
                    ' btnHdnErrMsg_ServerClick ("BtnUp"). It is removed before acting so the
                    ' action runs only once.
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                        'Calling of ProcBtnUP If the Form is Closed by Pressing ESC Key
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's pending toolbar action is stored under a page-prefixed key.
                        ' If it is empty, loading stops here and the write-back at the end is
                        ' skipped.
                        StrScript = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrScript = "" Then
                            Exit Sub
                        Else
                            ' Replays the parent action. The operation tag is switched to that
                            ' action, the collection and dataset are reloaded, and the page's
                            ' dataset is copied into the shared "Dsflds" key. The task is then
                            ' executed and the toolbar action run. Finally, the possibly changed
                            ' dataset is taken back from "Dsflds", that key is removed, and the
                            ' screen is refilled.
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

                'Code for Closing or ALlowing Modification of Page Data By FnCancelAction in case of Simulatenious Updation(Regist Modification)
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    ' A child page shows the parent button and reinitialises its dataset from
                    ' session variables. A top-level page shows the close button and cancels when
                    ' the toolbar value is "Z" or empty.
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
                    '''''Code for Initializing toolbar,List,Buttons
                    'if Page init functions RtnValue = -1 Then carry on else show the message page
                    RetVal = FnPageInitFuncs()
                    ' "-1" from the init functions means success. Otherwise the message page is
                    ' shown under the first letter of the operation tag; for example, a tag
                    ' beginning "M" passes "M". IsFromPostBack is set so the reply handler
                    ' navigates up.
                    If Not RetVal = "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    ''call retrive from ds
                    FnRetriveFromDs()
                    ' The current toolbar value is prefixed to the hidden change string with a
                    ' "#", so "A" and an existing "x" give "A#x".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                    ' Remembers the task group in effect after initialisation as the default for
                    ' later comparisons.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' On postback, the cached caption and schema come from ViewState, while the entity
                ' collection and dataset come from storage and session.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Saves the possibly changed entity collection and dataset so the next request, or a
            ' parent or child page, can read them.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' Exposes the current branch id to client script through a hidden field.
            HDNHDNOpBrId.Value = CStr(Session("evBrId"))

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' Every handler in this page follows the same pattern: publish the exception, store a
            ' readable message in session, and redirect to the shared error page.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' On the first request, removes the page-prefixed PrntTlBarAXN and CALLED keys after Page_Load
    ''' has consumed them. It also makes sure the task script runs once and signals the end of
    ''' processing to the client.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim StrOnPRe As String
            Dim StrPageID As String
            StrPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not (IsPostBack) Then
                If Not (Session(StrPageID & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(StrPageID & "PrntTlBarAXN")
                End If
                If Not (Session(StrPageID & "CALLED") Is Nothing) Then
                    Session.Remove(StrPageID & "CALLED")
                End If
            End If

            ' FnExecuteTask(True) runs only if nothing registered an "ExecuteTask" startup script
            ' earlier in this request, which prevents a second registration.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            'Show Running Task 
            If ViewState("OMTaskGroup") <> Nothing Then
                ' Re-registers the running task group on every render, because startup scripts do
                ' not survive between requests.
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            'Common Piece of Code 
            StrOnPRe = "<script language=JavaScript>"
            StrOnPRe = StrOnPRe & "fnOnProcessEnd();<"
            StrOnPRe = StrOnPRe & "/script>"
            ' fnOnProcessEnd is registered on every render, as the closing counterpart of the
            ' fnOnProcessStart hook added in btnHidden_ServerClick.
            RegisterStartupScript("OnProcessEnd", StrOnPRe)

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

#End Region
#Region "Click Events"

    ''' <summary>
    ''' Handles toolbar clicks relayed from the client through ToolTxt. It passes False, while
    ''' replays from Page_Load and the message handler pass True.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            '''''Code for Toolbar Actions
            FnToolbarActions(ToolTxt.Value.Trim, False)

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try


    End Sub

    ''' <summary>
    ''' Runs the generic UI event functions for the hidden button, then refills the screen and
    ''' copies session values from objOMan.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try

            Dim RetVal As Object
            ' Attaches the client hook that marks the start of processing.
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            RetVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")

            ' A result other than "-1" means a message must be shown. IsFromEvent is set to
            ' "True#btnHidden", which btnHdnErrMsg_ServerClick splits into the flag "True" and
            ' focus target btnHidden. Tasks are repopulated before exiting.
            If Not RetVal = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                'If There is a Message to Popup then Popup
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ''Populate the Tasks grid if needed
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ''Code for Populating the Dataset from UI i.e. Dsflds

            FnRetriveFromDs()
            ''Code for Assigning Session values from OM
            FnAssgnSessValFrmOM()
            ''Code for Populating the Screen when User Switches branches in the DBClient

            If Not (FnRtnColValue("evOMSplValue") = "") Then
                Dim StrVal As String
                StrVal = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrVal)
            End If
        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try


    End Sub

    ''' <summary>
    ''' A message reply of "1" resets both toolbar values to "Z" and reverts to the previous toolbar
    ''' action. Any other reply runs the GHU toolbar action for the current value.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                ''''code for Ghu Toolbar action for current DB transaction
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Navigates up first, then records "BtnParent" so the page's next first-request load replays
    ''' the parent action.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()

        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try


    End Sub

    ''' <summary>
    ''' Runs the get-it action when the hidden button is clicked.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Handles the user's reply to a message popup, with the reply taken from HdnErrMsgvalue.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim MsgValue As String
        Dim strMultilineTask() As String
        Dim blnHasProcess As Boolean

        Try


            blnHasProcess = False

            MsgValue = HdnErrMsgvalue.Value
            'if else to check whether error message has to be displayed or not
            If MsgValue = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' IsFromPostBack is "True" only after a message page shown from Page_Load. The
                ' page navigates up and clears its page-prefixed EntColl and Dsflds entries. A
                ' child page records "BtnUp" so its next load replays the parent action.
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
                    ' Splits values such as "True#btnHidden" into the flag and a control to focus.
                    ' A value with three or more parts matches no case and stays unchanged, so it
                    ' fails the "True" test below.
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
                ' Unless the message came from an event, the screen is rolled back to the previous
                ' toolbar action. A "C" action with a Process message and reply "N" cancels. Any
                ' other reply on a page with a child keeps the operation tag and switches to "M".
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
                        ' On a view-type screen, a previous action of "V" is replaced by "Z", and
                        ' that action is replayed before the general revert below.
                        If StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                            Me.ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                            FnToolbarActions(Me.ViewState("PreTBAction"), True)
                        End If
                    End If
                    ' Whatever PreTBAction now holds becomes both the operation tag and the
                    ' toolbar value before the record status and toolbar are reset.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' The event flag is cleared so the next message reply is not treated as
                    ' event-originated.
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Drops page-level objects and values at the end of each request. Anything needed on the next
    ''' request must already be in ViewState or session.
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
            'Entry in Errorlog File And Redirect to ErrorPage
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Entry in Errorlog File And Redirect to ErrorPage
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
End Class
