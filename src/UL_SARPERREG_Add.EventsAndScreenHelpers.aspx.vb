' The Add page's event handlers and the template methods its other pieces call, written after
' UL_SARPERREG_View (and UL_BDPSANC_Add for the key and the typed dataset) with this page's controls.
Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request, and the order of its steps matters. The timeout script and the login
    ''' check come first. Next the query state (first load) or the child flag (postback) is restored
    ''' and the menu is validated. Only then is the entity collection and dataset loaded, used and
    ''' stored back in session. Any exception is published, turned into a message in
    ''' Session("TTErrMsg") and followed by a redirect to the shared error page.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            'Checking session timeout
            Dim StrScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", StrScript)

            'If not login, LINK to login page
            If Session("evUsrId") = "" Then
                Dim StrNoLogin As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrNoLogin)
                Exit Sub
            End If

            'First time? then initialise all the session(state maintenance) variables 
            If Not IsPostBack Then
                ' FnInitScrSessions has to run before anything reads HdnPageQryStrVal, because
                ' every later lookup of menu id and screen id goes through that field.
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                ' Postbacks do not carry the CHILD query value, so the flag that FnVerifyChildPage
                ' saved in ViewState is used instead.
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)
            End If

            ' UNQID is reset to the session id on every request; it is the id passed to the menu
            ' check and to the audit trail.
            Session("UNQID") = Session.SessionID
            'Calling Security DLL for menu validation
            Dim arrStrRtnVals As String()
            ' The menu check receives the session id, the user, the menu id, the date and time
            ' formatted as date + two spaces + time of day, the branch and the job role.
            arrStrRtnVals = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            'If Invalid Request
            If arrStrRtnVals(0) <> "-1" Then
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = arrStrRtnVals(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            'Set screen type value everytime load this page
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not IsPostBack Then      'postback 

                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If

                BtnClose.Visible = False
                ' A screen whose operation tag starts with "V" reuses the dataset stored for this
                ' screen id. Any other tag gets a fresh dataset and fresh entity variables, which
                ' also sets the tag back to "Z".
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                ' The caption XML is built, given its values by ProcAsgnValToCaptn, and then kept
                ' in the object manager and in ViewState. Postbacks restore it from ViewState
                ' rather than rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                Dim xmldoc As XmlDocument
                xmldoc = New XmlDocument
                xmldoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmldoc)
                StrXmlCaption = xmldoc.InnerXml

                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The schema is taken from dsFlds, so dsFlds must be set by this point; on the "V"
                ' path that depends on GetDsfldsFrmSession having found a stored dataset.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                '----Inserting audit for screen open
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                Dim StrTTCtlText As String
                StrTTCtlText = Format(TTDAs_On_Date.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDat_Of_ForClosure.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDat_Of_Ho_Per.Text, Global_asax.DateFormat)
                StrTTCtlText = Format(TTDDat_Of_Handle_LAD.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is a session flag left by BtnParent_ServerClick or btnHdnErrMsg
                ' before navigating away. It is removed as soon as it is read, so it acts only
                ' once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")

                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' An empty parent action ends the load here, which also skips the session
                        ' store at the end of Page_Load.
                        Dim StrParentAXN As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")

                        'to close the screen the parent purpose value should be null
                        If StrParentAXN = "" Then Exit Sub

                        FnChangeColValues("evOprtnTag", StrParentAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The stored dataset is copied into the shared Session("Dsflds") slot
                        ' before FnExecuteTask and FnToolbarActions run, and dsFlds is set back
                        ' from that slot afterwards. The record shown is therefore the one saved
                        ' before those calls, and the slot is then removed.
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

                ' For non-view screens, a child page takes its action from
                ' Session("ParentPgAction") through FnRetSessionVar. A top-level page shows Close
                ' instead and runs the cancel action when no action is pending ("Z" or empty).
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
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

                    Dim retVal
                    retVal = FnPageInitFuncs()

                    ' A status other than "-1" from FnPageInitFuncs shows the message page for the
                    ' first letter of the operation tag and sets IsFromPostBack, so after the
                    ' message btnHdnErrMsg navigates up.
                    If retVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()

                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                    'Saving the deault OMTakGroup
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")

                End If

            Else
                'assigning back the variables from viewstate
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                ' On a postback, caption and schema come back from ViewState into the object
                ' manager, and both stored objects for this screen are reloaded.
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Stores both objects under this screen's keys. ASP.NET raises control click events
            ' after Load, so this request's button handlers run after this store.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            HDNBrdid.Value = Session("evBrId")
            HDNBusnsDate.Value = Session("evBusnsDt")

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the event handlers. On the first load it removes this screen id's parent-action
    ''' handoff keys, so they affect only the load that consumed them.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim StrScript As String
        Dim StrPageName As String

        Try
            StrPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If IsPostBack = False Then
                If (Not Session.Item(StrPageName & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(StrPageName & "PrntTlBarAXN")
                End If
                If (Not Session.Item(StrPageName & "CALLED") Is Nothing) Then
                    Session.Remove(StrPageName & "CALLED")
                End If
            End If

            'Control the process end when page loading complete
            If IsStartupScriptRegistered("ExecuteTask") = False Then
                FnExecuteTask(True)
            End If

            ' Startup scripts last for one response only, so the OM task script kept in ViewState
            ' is registered again on every render.
            If (Not ViewState("OMTaskGroup") = Nothing) Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            ' This final script tells the client that server processing has ended.
            StrScript = "<script language=JavaScript>"
            StrScript += "fnOnProcessEnd();<"
            StrScript += "/script>"
            RegisterStartupScript("OnProcessEnd", StrScript)

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The client sets ToolTxt and submits through this hidden button; the trimmed action code goes
    ''' to FnToolbarActions with False as its second argument, unlike the commit path in
    ''' btnHdnErrMsg.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            Call FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the generic UI event path; FnUIEventRtnFuncs runs the server-side work for
    ''' btnHidden. On a status other than "-1" the message page is shown and IsFromEvent is set to
    ''' "True#btnHidden", so btnHdnErrMsg returns focus to this button; the OM task group is also
    ''' rebuilt from dsFlds. On "-1" the controls are reloaded, session values are applied from the
    ''' OM, and any script held in evOMSplValue is registered.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim strReturnVal As Object
            Dim StrScript As String
            strReturnVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If strReturnVal <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()
            'Assign Session Value from HTML OM Properties Collection
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrScript)
            End If

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' HdnErrMsgvalue "1" resets both the current and the previous toolbar action to "Z" before
    ''' returning to the previous action. Any other value sends the trimmed toolbar text to
    ''' FnGHUToolBarAction.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnGHUHidden.ServerClick
        Try
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                Call FnChangeToPreTBAction()
            Else
                Call FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set after the navigation script is registered. A later first load of this page
    ''' reads it in Page_Load and restores the parent's action.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            Call ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            Call ProcBtnClose()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            Call FnGetIt()
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Handles the user's answer to a message page, which arrives in HdnErrMsgvalue. The checks run
    ''' in priority order. An override confirmation ("Y" to a BRExceptions message) re-runs the
    ''' previous action with override allowed. A pending IsFromPostBack navigates up and clears this
    ''' screen's stored state. An event message restores focus. Otherwise the screen returns to the
    ''' previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Dim blnProcessInitiated As Boolean
        Dim StrConfirmAction As String
        Dim ArrSplEvt() As String
        Dim StrSesPrefix As String
        Try

            blnProcessInitiated = False
            StrConfirmAction = HdnErrMsgvalue.Value
            ' The save and fetch functions pass blnAllowOverride to the object manager, so the
            ' re-run action goes through with business-rule exceptions overridden.
            If StrConfirmAction = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                'Commit the Record
                Call FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            If ViewState("IsFromPostBack") = "True" Then
                Call ProcBtnUp()
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                StrSesPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

                ' Clearing both session slots makes the next load of this screen start fresh, with
                ' GetEntColFrmStorage rebuilding the entity variables.
                Session(StrSesPrefix & "EntColl") = Nothing
                Session(StrSesPrefix & "Dsflds") = Nothing
                Exit Sub
            ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                ' Example: "True#btnHidden" splits into two parts, so IsFromEvent becomes "True"
                ' and focus goes to btnHidden; the later test then only resets the flag to
                ' "False".
                ArrSplEvt = ViewState("IsFromEvent").Split("#")
                Select Case ArrSplEvt.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = ArrSplEvt(0)
                    Case 2
                        ViewState("IsFromEvent") = ArrSplEvt(0)
                        SetFocus(ArrSplEvt(1))
                End Select
            End If
            If ViewState("IsFromEvent") <> "True" Then
                ' For an add ("C") whose message is of type Process, a "N" answer cancels the
                ' record. Otherwise, on a page with a child page, the operation tag is kept in
                ' OprtnTagTemp for FnAsgnSessionVar and the previous action becomes "M".
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                        If StrConfirmAction = "N" Then
                            blnProcessInitiated = True
                        ElseIf blnHasChildPage = True Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                Call FnRetriveFromDs()
                If blnProcessInitiated = True Then
                    ViewState("PreTBAction") = "Z"
                    Call ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    Call FnToolbarActions(ViewState("PreTBAction"), True)
                End If

                ' The operation tag and ToolTxt take the previous action, and the parked
                ' toolbar-change marker is restored if it matches that action.
                ' FnChangeToPreTBAction then redraws the screen for it.
                Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                Call FnRecModifyStatus(True)
                Call FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
            End If

        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Drops the page's references at the end of each request; state that has to survive was stored
    ''' in session or ViewState earlier.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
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

#Region "Function to fetch the query string values"
    ''' <summary>
    ''' Builds HdnPageQryStrVal as "MID|SCR|MPT|ACR". Each part comes from the query string when
    ''' present, otherwise from the same position of the previous value. Example:
    ''' "?MID=10&amp;SCR=S5&amp;MPT=Home" over an earlier "9|S4|Old|RW" gives "10|S5|Home|RW".
    ''' Non-empty access rights are also copied to HdnStrTag.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrTemp As String
            StrTemp = HdnPageQryStrVal.Value
            If Not (Request.QueryString("MID") = "") Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTemp, 1) & "|"
            End If
            If Not (Request.QueryString("SCR") = "") Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 2) & "|"
            End If
            If Not (Request.QueryString("MPT") = "") Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 3) & "|"
            End If
            If Not (Request.QueryString("ACR") = "") Then
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 4)
            End If
            If Not (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "") Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to return Boolean control values"
    ''' <summary>
    ''' Late-bound, so it works with any control that has a Checked property; it returns "Y" or "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedure to set the Boolean values"
    ''' <summary>
    ''' Only an exact "Y" checks the control; "y", "" and Nothing all uncheck it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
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

#Region "Function to check for null values"
    ''' <summary>
    ''' DBNull becomes "" for "String" and 0 for the integer names and "Double"; the type name is
    ''' compared trimmed and without regard to case, and any other type name gets no substitution.
    ''' Line breaks are then removed and the result trimmed, so the value comes back as a string.
    ''' For example, DBNull with "Int32" returns "0", and " A" &amp; vbCrLf &amp; "B " returns "AB".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64")
                    If IsDBNull(strValue) = True Then strValue = 0
                Case UCase("Double")
                    If IsDBNull(strValue) = True Then strValue = 0
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to verify IsChildPage"
    ''' <summary>
    ''' An absent CHILD value or "NO" gives False and "YES" gives True; any other value leaves
    ''' IsChildPage unchanged. The result is kept in ViewState for postbacks.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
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

#Region "Column Values Initialisation"
    ''' <summary>
    ''' Replaces dsFlds with a dataset named "DETAIL" holding four tables of one row each: the
    ''' record fields (CRT_tSARFPERREG), the control values, the control definition (whose URL
    ''' ProcPrintAction reads) and the OM task properties that FnOMTaskGroupsProp reads. Rows are
    ''' added before the columns, so each new column starts as DBNull in that row.
    ''' </summary>
    Public Function FnInitDataset()
        Try

            Dim dRow As DataRow
            Dim Column As DataColumnCollection

            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("CRT_tSARFPERREG")
            dRow = dsFlds.Tables("CRT_tSARFPERREG").NewRow
            dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(dRow)
            Column = dsFlds.Tables("CRT_tSARFPERREG").Columns
            With Column
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("BDPSanRef", System.Type.GetType("System.String"))
                .Add("Branch_ID", System.Type.GetType("System.String"))
                .Add("Nam_Of_Product", System.Type.GetType("System.String"))
                .Add("AccNo", System.Type.GetType("System.String"))
                .Add("Nam_Of_Borrower", System.Type.GetType("System.String"))
                ' Loan_Amt_Sanctioned and Int_Pen_Total are the only numeric columns; the dates
                ' are held as strings.
                .Add("Loan_Amt_Sanctioned", System.Type.GetType("System.Double"))
                .Add("As_On_Date", System.Type.GetType("System.String"))
                .Add("Pre_Dues", System.Type.GetType("System.String"))
                .Add("Int_Pen_Total", System.Type.GetType("System.Double"))
                .Add("Dat_Of_ForClosure", System.Type.GetType("System.String"))
                .Add("Dat_Of_Ho_Per", System.Type.GetType("System.String"))
                .Add("Dat_Of_Handle_LAD", System.Type.GetType("System.String"))
                .Add("OriginalFile", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            dRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dRow)
            Column = dsFlds.Tables("TBLCONTROL").Columns
            With Column
                .Add("BusnsDate", System.Type.GetType("System.String"))
                .Add("Brdid", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROLDEF")
            dRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dRow)
            Column = dsFlds.Tables("TBLCONTROLDEF").Columns
            With Column
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With

            '' Initialising Data set for OMTASK
            dsFlds.Tables.Add("TBLOMTASK")
            dRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dRow)
            Column = dsFlds.Tables("TBLOMTASK").Columns
            With Column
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

#Region "Getting It Action"
    ''' <summary>
    ''' Acts only when both the parent action and the CALLED key words for this screen id are in
    ''' session. It then sets the operation tag to the parent's action and fills the key field from
    ''' the key words.
    ''' </summary>
    Private Function FnGetItAction()
        Try

            Dim StrParentSession As String
            StrParentSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrParentSession & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrParentSession & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrParentSession & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrParentSession & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "OMTaskGroupsProp"
    ''' <summary>
    ''' Turns each TBLOMTASK row with a non-empty CTLID into one client call line,
    ''' FnTaskGroupsProp('id','enable','visible','readonly','rowhide','clear'), with the flags
    ''' lowercased. For example, CTLID "TXTSI_No" with ENABLE "Y" and the other columns DBNull gives
    ''' "FnTaskGroupsProp('TXTSI_No','y','','','','')". Rows with an empty CTLID are skipped, and if
    ''' no row qualifies the result is Nothing. The last non-empty FOCUSTOCTRL is kept in ViewState.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim intLoop As Integer
            Dim dRow As System.Data.DataRow
            Dim CtlID As String
            Dim CtlEnabled As String
            Dim RowHide As String
            Dim CtlVisible As String
            Dim CtlReadOnly As String
            Dim ClearCtl As String
            Dim FocusToCtl As String

            Dim StrOMTaskGroup As String
            For intLoop = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dRow = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                CtlID = ""
                CtlID = Trim(FnChkDBNull(dRow.Item("CTLID"), "String"))
                CtlEnabled = LCase(Trim(FnChkDBNull(dRow.Item("ENABLE"), "String")))
                CtlVisible = LCase(Trim(FnChkDBNull(dRow.Item("VISIBLE"), "String")))
                CtlReadOnly = LCase(Trim(FnChkDBNull(dRow.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(dRow.Item("ROWHIDE"), "String")))
                ClearCtl = LCase(Trim(FnChkDBNull(dRow.Item("CLEARCTL"), "String")))
                FocusToCtl = Trim(FnChkDBNull(dRow.Item("FOCUSTOCTRL"), "String"))
                If Not CtlID = "" Then
                    StrOMTaskGroup &= "FnTaskGroupsProp('" & CtlID & "','" & CtlEnabled & "','" & CtlVisible & "','" & CtlReadOnly & "','" & RowHide & "','" & ClearCtl & "')" & vbCrLf
                    If Not FocusToCtl = "" Then
                        ViewState("FocusToCtrl") = FocusToCtl
                    End If
                End If
            Next
            Return StrOMTaskGroup
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedure to Get the OM Task Group"
    ''' <summary>
    ''' Stores the built script in ViewState for Page_PreRender and registers it, passing True when
    ''' an "OMTask" script is already registered. An empty result does nothing, since Nothing
    ''' compares equal to "".
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTask As String
            StrOMTask = FnOMTaskGroupsProp(dsFlds)
            If StrOMTask <> "" Then
                If Me.IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then SetFocus(ViewState("FocusToCtrl"))
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnAsgnCaptn to assign Label Caption"
    ''' <summary>
    ''' Finds the DETAIL/Table element whose PageCtlName equals StrName and replaces the text of its
    ''' first PageCtlCaption with ResValue. Returns ResValue when that replacement happened and
    ''' strCaptn otherwise, including when ResValue is Nothing or "".
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim BlnCaptnExec As Boolean = False
            If Not ResValue = Nothing Then
                Dim strXpathNode As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim nodeg As XmlNode = xmlDoc.SelectSingleNode(strXpathNode)
                If Not IsNothing(nodeg) Then
                    Dim nlst As XmlNodeList = nodeg.ParentNode.SelectNodes("PageCtlCaption")
                    If nlst.Count > 0 Then
                        nlst.Item(0).InnerText = ResValue
                        BlnCaptnExec = True
                    End If
                End If
            End If
            If BlnCaptnExec = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Assign the Session Values from OM"
    ''' <summary>
    ''' evOMSessionValue holds comma-separated name|value pairs; "a|1,b|2" sets Session("a") = "1"
    ''' and Session("b") = "2". Pairs without a "|" or with an empty name are skipped, and any extra
    ''' "|" parts are ignored.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If Not (FnRtnColValue("evOMSessionValue") = "") Then
                Dim strValues() As String
                Dim intLoop As Integer
                strValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intLoop = 0 To strValues.Length - 1
                    Dim StrSep(2) As String
                    If Not (strValues(intLoop) = "") Then
                        StrSep = FnSplit(strValues(intLoop), "|")
                        If Not StrSep(0) = "" AndAlso StrSep.Length > 1 Then Session(StrSep(0)) = StrSep(1)
                    End If
                Next

            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Split to sub string"
    ''To Split String to substring based on the given splitter
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
            Return FnSplit
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to perform control related functions on OM (SPECIFIC - BY CONTROL)"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            End Select
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to check the dynamic toolbar change from the error message"
    ''' <summary>
    ''' Keeps HdnDynTlBrChange ("action#...") tied to the toolbar action it was made for. With
    ''' False, a marker whose action differs from ToolTxt is moved to ViewState and the field is
    ''' cleared. With True, a parked marker whose action matches ToolTxt is put back. Example: "M#x"
    ''' with ToolTxt "Z" is parked, then restored when an error-message path sets ToolTxt back to
    ''' "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim StrTemArr() As String
                    StrTemArr = Split(HdnDynTlBrChange.Value, "#")
                    If StrTemArr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim StrTemArr() As String
                    StrTemArr = Split(ViewState("DynTlBar"), "#")
                    If StrTemArr(0) = ToolTxt.Value Then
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

#Region "Procedure To Retrieve the values from key fields"
    ''' <summary>
    ''' Splits the key words by StrSeperator. Part 3 fills TXTSI_No and part 2 is the parent's
    ''' action. "C" keeps ToolTxt "C" but runs the "M" toolbar action, an empty part runs "Z", and
    ''' any other code runs as itself. With fewer than three parts ToolTxt is set to "Z" and no
    ''' toolbar action runs.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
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

#Region "Function to Assign the Session Variable"
    ''' <summary>
    ''' Writes the first letter of the saved operation tag (OprtnTagTemp when set, otherwise the
    ''' current tag) to Session("ParentPgAction") for a child page's FnRetSessionVar; "G" is passed
    ''' on as "N".
    ''' </summary>
    Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left((FnRtnColValue("evOprtnTag")), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left((FnRtnColValue("evOprtnTag")), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Retrieve the Session Variable"
    ''' <summary>
    ''' Runs on the child page: the action is "V" for view screens and the parent's action
    ''' otherwise. It becomes the operation tag and is written into the dataset.
    ''' </summary>
    Function FnRetSessionVar()
        Try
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
#End Region

#Region "Function to Save Values"
    ''' <summary>
    ''' Performs the server round trip for a save. The controls go into dsFlds and evDateTime gets
    ''' the current date + two spaces + time. ColnEntVar and dsFlds are then serialised to XML for
    ''' FnSetToDB, and the reply is parsed back into ColnEntVar, dsFlds and StrRtnErrMsg. Element 0
    ''' of the reply is the status that the Proc...Action callers test against "-1".
    ''' FnExecuteTask(False) runs after the reply is applied.
    ''' </summary>
    Function FnSaveValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Retrieve Values"
    ''' <summary>
    ''' Same round trip as FnSaveValues, but through FnFetchFrmDB.
    ''' </summary>
    Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the Unauthorised  Values "
    ''' <summary>
    ''' Same FnFetchFrmDB round trip as FnRetValues; what comes back depends on the operation tag
    ''' held in ColnEntVar at the time.
    ''' </summary>
    Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the History Values "
    ''' <summary>
    ''' Same fetch round trip, used by ProcGetHistoryAction.
    ''' </summary>
    Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the Draft Values "
    ''' <summary>
    ''' Same fetch round trip, used by ProcGetDraftAction.
    ''' </summary>
    Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Delete Values"
    ''' <summary>
    ''' Same round trip through FnDeleteFrmDB, used by ProcDeleteAction.
    ''' </summary>
    Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
