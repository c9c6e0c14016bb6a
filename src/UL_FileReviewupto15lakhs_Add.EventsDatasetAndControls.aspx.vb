' Runs the server side of a single-record entry page built around the dataset dsFlds, which holds
' three one-row tables: TBLCONTROL for the visible fields, TBLCONTROLDEF for hidden page state and
' TBLOMTASK for per-control flags. Page_Load checks the session and menu access. On first load it
' builds or restores dsFlds and the captions; on later postbacks it restores the schema and
' captions from view state and the dataset from session. FnAssignToDataset copies the controls
' into row 0 and FnRetriveFromDs copies them back, so those two, FnInitDataset, FnClearDataset and
' FnClearCtls must name the same columns. The enable and focus helpers treat the serial number as
' the key control and every other field as non-key, and FnShowNonKeyFlds always switches the two
' groups to opposite states.
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page

    ' The template methods this page lacked, written after UL_SARFAESI_Add with this page's controls.

    Private Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        Try
            InitializeComponent()

        Catch ex As Exception
            ' A failure while building the controls is published, its message is kept in session
            ' TTErrMsg, and the browser is sent to the error page, the same handling that every
            ' handler below uses.
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Page Load:"
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Dim strscript As String
            ' Session.Timeout is in minutes and setTimeout wants milliseconds, so 20 minutes
            ' becomes 20 * 60 * 1000 = 1,200,000 and FnSessionEnded runs on the client just as the
            ' server session would lapse.
            strscript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", strscript)
            ' A missing or empty user id ends the load right after registering a script that sends
            ' the browser to the login page, so nothing below it, including the writes back to
            ' storage at the end, runs.
            If Session("evUsrId") = "" Then
                Dim strScrpt As String
                strScrpt = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strScrpt)
                Exit Sub
            End If
            ' Child-page status is worked out only on the first request; postbacks read it back
            ' from view state because those checks are not repeated.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If
            Session("UNQID") = Session.SessionID
            ' The menu check gets the session id, the user, the first value of the hidden
            ' query-string field, the current date and time, the branch and the job role; element
            ' 0 equal to "-1" means access is allowed, and any other value shows element 1 as the
            ' message.
            Dim MnuValid() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If Not MnuValid(0) = "-1" Then
                ' The IsFromPostBack flag marks that the denial message has already been shown
                ' once, so on the next postback the page goes up instead of showing the message
                ' again.
                If ViewState("IsFromPostBack") = "True" Then ProcBtnUp() : Exit Sub
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = MnuValid(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            ' evScrType is a one-shot session value: it is copied into view state and the hidden
            ' field and then blanked, so a later load of any page does not see it again.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' Entities must be restored before FnRtnColValue is first read below, since the
            ' operation tag and status texts come from them.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If IsPostBack = False Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                ' An operation tag starting with V (view) reuses the dataset already in session;
                ' any other tag builds a fresh dataset and a fresh set of entities.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()
                ' The caption XML is passed through ProcAsgnValToCaptn as an XmlDocument and the
                ' result is kept in view state, so postbacks restore it without rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                Dim doc As New XmlDocument
                doc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(doc)
                StrXmlCaption = doc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                ' The schema is taken from the dataset just built or restored and is kept the same
                ' way for postbacks.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                Format(TTDDateOfReview.Text, Global_asax.DateFormat)
                Format(TTDDateOFAvailment.Text, Global_asax.DateFormat)
                Format(TTDAsOnDate.Text, Global_asax.DateFormat)
                ' FnRetriveFromDs later selects the stored value among these combo items, so the
                ' combo is filled before any call to it further down.
                FnFillcombo(CBOSubmissonBCSEUC, "Panel")
                Format(TTDDateOfSubmission.Text, Global_asax.DateFormat)
                Format(TTDDateOfPostSanctionVisitbyBranch.Text, Global_asax.DateFormat)
                Format(TTDNewReviewDateOn.Text, Global_asax.DateFormat)
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()
                ' BtnTriggered is a one-shot session marker, removed as soon as it is read.
                ' btnGetIt repeats the get-it action, while BtnParent or BtnUp marks a return from
                ' a child page, whose saved state sits under session keys prefixed by the second
                ' hidden query-string value.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim PrntScrAct As String
                        PrntScrAct = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        ' With no saved parent toolbar action there is nothing to restore, so the
                        ' load stops here without writing back to storage.
                        If PrntScrAct = "" Then Exit Sub
                        FnChangeColValues("evOprtnTag", PrntScrAct, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The prefixed dataset copy is staged under Dsflds, the task and the saved
                        ' toolbar action are replayed, and dsFlds is then taken from that staged
                        ' copy before the key is removed, so the controls are refilled from it a
                        ' second time.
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
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage = True Then
                        ' A child page rebuilds an empty dataset and fills it from session
                        ' variables. A top-level page shows Close instead and runs the cancel
                        ' action when the toolbar value is Z or empty.
                        BtnParent.Visible = True : FnInitDataset() : FnRetSessionVar()
                    Else
                        BtnClose.Visible = True : If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If
                    Dim blnIsError
                    blnIsError = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" on success; any other value shows the message
                    ' page in the mode given by the first letter of the operation tag and ends the
                    ' load.
                    If Not blnIsError = "-1" Then ViewState("IsFromPostBack") = "True" : FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False) : Exit Sub
                    FnRetriveFromDs()
                    ' The toolbar value is put in front of the existing dynamic-toolbar string
                    ' with a "#" between them, so a value X joined to "A" gives "X#A".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If

            Else
                ' On postback the schema and captions come back from view state and the dataset
                ' from session, not from FnInitDataset.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Each load that reaches this point saves the entities and dsFlds back, so the next
            ' postback starts from this request's state. The early Exit Sub paths above skip the
            ' save.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page Pre Render Actions:"
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strSrpt As String
            Dim strPrevModAction As String
            ' The second hidden query-string value is the prefix of this page's session keys. On
            ' first render its parent toolbar action and CALLED markers are removed, so each
            ' applies to one load only.
            strPrevModAction = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If IsPostBack = False Then
                If Not Session(strPrevModAction & "PrntTlBarAXN") Is Nothing Then Session.Remove(strPrevModAction & "PrntTlBarAXN")
                If Not Session(strPrevModAction & "CALLED") Is Nothing Then Session.Remove(strPrevModAction & "CALLED")
            End If
            ' The task runs here only if nothing earlier in this request registered the
            ' ExecuteTask script, so it runs once per request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            ' When a task group is held in view state, its start script is registered on every
            ' render, postbacks included.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            strSrpt = "<script language=JavaScript>"
            strSrpt = strSrpt & "fnOnProcessEnd();<"
            strSrpt = strSrpt & "/script>"
            ' fnOnProcessEnd is registered after every render, closing the client-side processing
            ' state that fnOnProcessStart opens.
            RegisterStartupScript("OnProcessEnd", strSrpt)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page Tool Bar Action:"

    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the chosen toolbar action into ToolTxt before posting this hidden
            ' button; the value is trimmed before it is acted on.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page Button Action:"
#Region "To Fire Rules based on the actions defined in OMTaskGroup HTML Attribute:"
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' FnUIEventRtnFuncs returns "-1" on success. On any other value, IsFromEvent records
            ' which control failed, the message page is shown and the task group is reapplied, and
            ' the controls are not refilled.
            Dim RetVal As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If Not RetVal = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue entity is registered as-is as a startup script, so whatever
            ' the server layer put there runs in the browser.
            If Not FnRtnColValue("evOMSplValue") = "" Then
                Dim strscript As String
                strscript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strscript)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To renavigate page again based on Tool Bar click and Post Backs etc:"
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A hidden error value of "1" resets both the current and previous toolbar values to Z
            ' and falls back to the earlier toolbar action; otherwise the toolbar action is
            ' carried out again.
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
#End Region
#Region "To fire the Event when Parent Button is Clicked:"
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The marker is set after ProcBtnUp so that the first-load branch of Page_Load picks
            ' it up and restores the parent state.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To fire the Event when Close Button is Clicked:"
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "To fire the Event when btnGetIt Button is Clicked:"
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Builds a new dsFlds with three tables and one row in each. Each row is added before its
    ''' columns, so that row holds DBNull in every column until something writes to it;
    ''' FnRetriveFromDs reads them through FnChkDBNull. Every column is a string, dates included.
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim dtrowTBLCONTROL As DataRow
            Dim dtrowTBLCONTROLDEF As DataRow
            Dim dtrowTBLOMTASK As DataRow
            Dim dtcolTBLCONTROL As DataColumnCollection
            Dim dtcolTBLCONTROLDEF As DataColumnCollection
            Dim dtcolTBLOMTASK As DataColumnCollection

            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            ' Column names are the control ids without their TXT, TTD, DTXT, MUL, CBO or HDN
            ' prefix. DBrID and DPrdID belong to the description boxes beside the branch and
            ' product, and OprBrId and HdnMenuID to the hidden fields.
            dsFlds.Tables.Add("TBLCONTROL")
            dtrowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtrowTBLCONTROL)
            dtcolTBLCONTROL = dsFlds.Tables("TBLCONTROL").Columns
            With dtcolTBLCONTROL
                .Add("SlNo", Type.GetType("System.String"))
                .Add("DateOfReview", Type.GetType("System.String"))
                .Add("LoanNoRefereceNo", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("DBrID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("NameOfTheParty", Type.GetType("System.String"))
                .Add("NameOfGuarantor", Type.GetType("System.String"))
                .Add("LSONo", Type.GetType("System.String"))
                .Add("LoanSanctioned", Type.GetType("System.String"))
                .Add("DateOFAvailment", Type.GetType("System.String"))
                .Add("AsOnDate", Type.GetType("System.String"))
                .Add("BalOs", Type.GetType("System.String"))
                .Add("TotalDue", Type.GetType("System.String"))
                .Add("SecurityDetails", Type.GetType("System.String"))
                .Add("RepaymentPerformance", Type.GetType("System.String"))
                .Add("SubmissonBCSEUC", Type.GetType("System.String"))
                .Add("DateOfSubmission", Type.GetType("System.String"))
                .Add("ComplianceOfLSOConditions", Type.GetType("System.String"))
                .Add("DateOfPostSanctionVisitbyBranch", Type.GetType("System.String"))
                .Add("GeneralRemarks", Type.GetType("System.String"))
                .Add("NewReviewDateOn", Type.GetType("System.String"))
                .Add("OprBrId", Type.GetType("System.String"))
                .Add("HdnMenuID", Type.GetType("System.String"))
            End With

            ' Hidden page state: the record's HDU_PK_ID, the URL, the dynamic-toolbar string and
            ' the disable-all flag, each mirrored by a hidden field.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtrowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrowTBLCONTROLDEF)
            dtcolTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtcolTBLCONTROLDEF
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            ' One row of per-control flags; FnAssignToDataset and FnClearDataset reset it through
            ' ProcClearOMTaskDS, and FnRetriveFromDs applies it through FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            dtrowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtrowTBLOMTASK)
            dtcolTBLOMTASK = dsFlds.Tables("TBLOMTASK").Columns
            With dtcolTBLOMTASK
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies every control into row 0 of its table, adding the row first if a table is empty so
    ''' Rows(0) always exists. The two multi-line fields are stored encoded by objEncoder, and
    ''' FnRetriveFromDs decodes them, so the two must stay paired.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim drowTBLCONTROL As DataRow
            Dim drowTBLCONTROLDEF As DataRow
            Dim drowTBLOMTASK As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("SlNo") = TXTSlNo.Text.ToString
                .Item("DateOfReview") = TTDDateOfReview.Text.ToString
                .Item("LoanNoRefereceNo") = TXTLoanNoRefereceNo.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("NameOfTheParty") = TXTNameOfTheParty.Text.ToString
                .Item("NameOfGuarantor") = TXTNameOfGuarantor.Text.ToString
                .Item("LSONo") = TXTLSONo.Text.ToString
                .Item("LoanSanctioned") = TXTLoanSanctioned.Text.ToString
                .Item("DateOFAvailment") = TTDDateOFAvailment.Text.ToString
                .Item("AsOnDate") = TTDAsOnDate.Text.ToString
                .Item("BalOs") = TXTBalOs.Text.ToString
                .Item("TotalDue") = TXTTotalDue.Text.ToString
                .Item("SecurityDetails") = objEncoder.Encode(MULSecurityDetails.Text.ToString)
                .Item("RepaymentPerformance") = TXTRepaymentPerformance.Text.ToString
                ' The combo's value is stored, not its text, and FnRetriveFromDs finds the item
                ' again by that value.
                .Item("SubmissonBCSEUC") = CBOSubmissonBCSEUC.SelectedItem.Value
                .Item("DateOfSubmission") = TTDDateOfSubmission.Text.ToString
                .Item("ComplianceOfLSOConditions") = TXTComplianceOfLSOConditions.Text.ToString
                .Item("DateOfPostSanctionVisitbyBranch") = TTDDateOfPostSanctionVisitbyBranch.Text.ToString
                .Item("GeneralRemarks") = objEncoder.Encode(MULGeneralRemarks.Text.ToString)
                .Item("NewReviewDateOn") = TTDNewReviewDateOn.Text.ToString
                .Item("OprBrId") = HDNOprBrId.Value.ToString
                .Item("HdnMenuID") = HDNHdnMenuID.Value.ToString
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowTBLOMTASK)
            End If
            ' The task row is reset after every copy, so task flags from an earlier action do not
            ' carry over into the next one.
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the status bar from the entities, then copies row 0 of each table into the controls.
    ''' Missing rows are created empty first, so an empty dataset clears the form instead of
    ''' failing.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim DR, DRD, DROMT, DRControlRow, DRControlDefRow As DataRow

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            DRControlRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            With DRControlRow
                TXTSlNo.Text = FnChkDBNull(DRControlRow("SlNo"), "String")
                TTDDateOfReview.Text = FnChkDBNull(DRControlRow("DateOfReview"), "String")
                TXTLoanNoRefereceNo.Text = FnChkDBNull(DRControlRow("LoanNoRefereceNo"), "String")
                TXTBrID.Text = FnChkDBNull(DRControlRow("BrID"), "String")
                DTXTBrID.Text = FnChkDBNull(DRControlRow("DBrID"), "String")
                TXTPrdID.Text = FnChkDBNull(DRControlRow("PrdID"), "String")
                DTXTPrdID.Text = FnChkDBNull(DRControlRow("DPrdID"), "String")
                TXTAcctID.Text = FnChkDBNull(DRControlRow("AcctID"), "String")
                TXTNameOfTheParty.Text = FnChkDBNull(DRControlRow("NameOfTheParty"), "String")
                TXTNameOfGuarantor.Text = FnChkDBNull(DRControlRow("NameOfGuarantor"), "String")
                TXTLSONo.Text = FnChkDBNull(DRControlRow("LSONo"), "String")
                TXTLoanSanctioned.Text = FnChkDBNull(DRControlRow("LoanSanctioned"), "String")
                TTDDateOFAvailment.Text = FnChkDBNull(DRControlRow("DateOFAvailment"), "String")
                TTDAsOnDate.Text = FnChkDBNull(DRControlRow("AsOnDate"), "String")
                TXTBalOs.Text = FnChkDBNull(DRControlRow("BalOs"), "String")
                TXTTotalDue.Text = FnChkDBNull(DRControlRow("TotalDue"), "String")
                MULSecurityDetails.Text = objEncoder.Decode(FnChkDBNull(DRControlRow("SecurityDetails"), "String"))
                TXTRepaymentPerformance.Text = FnChkDBNull(DRControlRow("RepaymentPerformance"), "String")
                ' The selection is cleared first so that only the stored value is selected once
                ' this line has run.
                CBOSubmissonBCSEUC.ClearSelection()
                CBOSubmissonBCSEUC.Items.FindByValue(FnChkDBNull(DRControlRow("SubmissonBCSEUC"), "String")).Selected = True
                TTDDateOfSubmission.Text = FnChkDBNull(DRControlRow("DateOfSubmission"), "String")
                TXTComplianceOfLSOConditions.Text = FnChkDBNull(DRControlRow("ComplianceOfLSOConditions"), "String")
                TTDDateOfPostSanctionVisitbyBranch.Text = FnChkDBNull(DRControlRow("DateOfPostSanctionVisitbyBranch"), "String")
                MULGeneralRemarks.Text = objEncoder.Decode(FnChkDBNull(DRControlRow("GeneralRemarks"), "String"))
                TTDNewReviewDateOn.Text = FnChkDBNull(DRControlRow("NewReviewDateOn"), "String")
                HDNOprBrId.Value = FnChkDBNull(DRControlRow("OprBrId"), "String")
                HDNHdnMenuID.Value = FnChkDBNull(DRControlRow("HdnMenuID"), "String")
            End With
            DRControlRow = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRD = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRD)
            End If
            DRControlDefRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            With DRControlDefRow
                HDN_HDU_PK_ID.Value = FnChkDBNull(DRControlDefRow("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(DRControlDefRow("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(DRControlDefRow("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(DRControlDefRow("DisableAll"), "String")
            End With
            DRControlDefRow = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DROMT = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMT)
            End If

            ' The task group in dsFlds is applied last, after the values are in place.
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Blanks the non-key and hidden controls but leaves TXTSlNo alone, since FnClearKeyCtls clears
    ''' it; this lets a caller keep the serial number while blanking the rest.
    ''' </summary>
    Public Function FnClearCtls() 'To clear the values of the Header and Pop-up controls
        Try
            TTDDateOfReview.Text = ""
            CType(TXTLoanNoRefereceNo, TextBox).Text = ""
            CType(TXTBrID, TextBox).Text = ""
            DTXTBrID.Text = ""
            CType(TXTPrdID, TextBox).Text = ""
            DTXTPrdID.Text = ""
            CType(TXTAcctID, TextBox).Text = ""
            CType(TXTNameOfTheParty, TextBox).Text = ""
            CType(TXTNameOfGuarantor, TextBox).Text = ""
            CType(TXTLSONo, TextBox).Text = ""
            CType(TXTLoanSanctioned, TextBox).Text = ""
            TTDDateOFAvailment.Text = ""
            TTDAsOnDate.Text = ""
            CType(TXTBalOs, TextBox).Text = ""
            CType(TXTTotalDue, TextBox).Text = ""
            MULSecurityDetails.Text = ""
            CType(TXTRepaymentPerformance, TextBox).Text = ""
            CBOSubmissonBCSEUC.ClearSelection()
            TTDDateOfSubmission.Text = ""
            CType(TXTComplianceOfLSOConditions, TextBox).Text = ""
            TTDDateOfPostSanctionVisitbyBranch.Text = ""
            MULGeneralRemarks.Text = ""
            TTDNewReviewDateOn.Text = ""
            HDNOprBrId.Value = ""
            HDNHdnMenuID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearKeyCtls() 'To clear the values of Header key controls
        Try
            CType(TXTSlNo, TextBox).Text = ""
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches do the same thing: focus goes to the review date's inner text box, whose
    ''' client id carries the _TEXT suffix, and only when that control is enabled.
    ''' </summary>
    Public Function FnFocusToFirstCtl() 'To set the focus on the first non key control
        Try
            If IsChildPage Then
                If TTDDateOfReview.Enabled Then
                    SetFocus("TTDDateOfReview_TEXT")
                End If
            Else
                If TTDDateOfReview.Enabled Then
                    SetFocus("TTDDateOfReview_TEXT")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Has an empty body, so the parent-form calls in FnShowNonKeyFlds change nothing on this page.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches every editable non-key field. The serial number is left to FnEnableKeyCtls, and the
    ''' description boxes and hidden fields are never switched here.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TTDDateOfReview.Enabled = Enabled
            TXTLoanNoRefereceNo.Enabled = Enabled
            TXTBrID.Enabled = Enabled
            TXTPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
            TXTNameOfTheParty.Enabled = Enabled
            TXTNameOfGuarantor.Enabled = Enabled
            TXTLSONo.Enabled = Enabled
            TXTLoanSanctioned.Enabled = Enabled
            TTDDateOFAvailment.Enabled = Enabled
            TTDAsOnDate.Enabled = Enabled
            TXTBalOs.Enabled = Enabled
            TXTTotalDue.Enabled = Enabled
            MULSecurityDetails.Enabled = Enabled
            TXTRepaymentPerformance.Enabled = Enabled
            CBOSubmissonBCSEUC.Enabled = Enabled
            TTDDateOfSubmission.Enabled = Enabled
            TXTComplianceOfLSOConditions.Enabled = Enabled
            TTDDateOfPostSanctionVisitbyBranch.Enabled = Enabled
            MULGeneralRemarks.Enabled = Enabled
            TTDNewReviewDateOn.Enabled = Enabled
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTSlNo.Enabled = Enabled ''~~
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The serial-number finder follows the key state. Its Class attribute is removed and then set
    ''' to find or finddisabled, so exactly one of the two styles applies.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSlNo.Disabled = Not Enabled
            TTFTXTSlNo.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTSlNo.Attributes.Add("Class", "find")
            Else
                TTFTXTSlNo.Attributes.Add("Class", "finddisabled")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The branch, product and account finders follow the non-key fields, each switched and styled
    ''' the same way as the key finder.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled


            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Works only when SetXml is true, copying the named column of row 0 of the named table into
    ''' Hdnxml; with false it changes nothing.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try

            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Blanks every column of rows 0 to empty strings instead of DBNull, adding the rows first if
    ''' they are missing, and then resets the task row the same way FnAssignToDataset does.
    ''' </summary>
    Function FnClearDataset()
        Try
            Dim DR As DataRow
            Dim DRDef As DataRow
            Dim DROMTask As DataRow

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("SlNo") = ""
                .Item("DateOfReview") = ""
                .Item("LoanNoRefereceNo") = ""
                .Item("BrID") = ""
                .Item("DBrID") = ""
                .Item("PrdID") = ""
                .Item("DPrdID") = ""
                .Item("AcctID") = ""
                .Item("NameOfTheParty") = ""
                .Item("NameOfGuarantor") = ""
                .Item("LSONo") = ""
                .Item("LoanSanctioned") = ""
                .Item("DateOFAvailment") = ""
                .Item("AsOnDate") = ""
                .Item("BalOs") = ""
                .Item("TotalDue") = ""
                .Item("SecurityDetails") = ""
                .Item("RepaymentPerformance") = ""
                .Item("SubmissonBCSEUC") = ""
                .Item("DateOfSubmission") = ""
                .Item("ComplianceOfLSOConditions") = ""
                .Item("DateOfPostSanctionVisitbyBranch") = ""
                .Item("GeneralRemarks") = ""
                .Item("NewReviewDateOn") = ""
                .Item("OprBrId") = ""
                .Item("HdnMenuID") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DROMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Puts the form into edit or key-entry mode. True enables the non-key fields and their finders
    ''' and disables the key and its finder; false does the reverse. For example, true on a
    ''' top-level page leaves TXTSlNo disabled and puts focus on the review date if it is enabled.
    ''' On a child page, the parent-form controls are disabled in either case.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            If IsSetFocus Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If


        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches focus TXTSlNo, and only when it is enabled, so after FnShowNonKeyFlds(False)
    ''' the cursor lands on the serial number.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTSlNo.Enabled Then
                    SetFocus("TXTSlNo")
                End If
            Else
                If TXTSlNo.Enabled Then
                    SetFocus("TXTSlNo")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
