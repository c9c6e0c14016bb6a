Imports System.Xml
Imports THEMEPROCBSFRW.FRW

Partial Public Class UL_SARPERREG_View
    Inherits System.Web.UI.Page


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            '    'CODEGEN:This method call is required by the Web Form Designer
            '    'Do not modify it using the code editor.
            InitializeComponent()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)


            ' Err.Number and Err.Description above are filled from the caught exception. Errors
            ' during initialisation go to the same error page as load errors.
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try

        'Put user code to initialize the page here
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            'Checking session timeout
            Dim StrScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            ' Session.Timeout is in minutes and setTimeout expects milliseconds, so a 20 minute
            ' timeout gives 20 * 60 * 1000 = 1,200,000 ms before FnSessionEnded runs in the
            ' browser.
            RegisterStartupScript("SessionExp", StrScript)

            'If not login, LINK to login page
            If Session("evUsrId") = "" Then
                ' A missing session value also compares equal to "" here, so an expired session
                ' lands in this branch too. Exit Sub stops the menu check and all data loading for
                ' users who are not logged in.
                Dim StrNoLogin As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrNoLogin)
                Exit Sub
            End If

            'First time? then initialise all the session(state maintenance) variables 
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                ' IsChildPage is only worked out on the first request, so postbacks must read it
                ' back from ViewState.
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)
            End If

            'Added on 10/01/2011
            Session("UNQID") = Session.SessionID
            'Added on 15/04/2011
            'Calling Security DLL for menu validation
            Dim arrStrRtnVals As String()
            ' The first returned element is "-1" when the menu is valid for this user, branch and
            ' job role; any other value means the second element holds the message to show.
            arrStrRtnVals = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            'If Invalid Request
            If arrStrRtnVals(0) <> "-1" Then
                'Added for the issue of continuous flooding of messages
                If ViewState("IsFromPostBack") = "True" Then
                    ' IsFromPostBack is set to "True" when the message is first shown. When the
                    ' same invalid request comes back, the page goes up a level instead of showing
                    ' the message again.
                    ProcBtnUp()
                    Exit Sub
                End If
                'Added for the issue of continuous flooding of messages
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = arrStrRtnVals(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If


            'Added on 08/08/2008 Retaining the previous Qstch ScrType value
            'Set screen type value everytime load this page
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ' The screen type is used once: it is copied to ViewState and the hidden field,
                ' and the session value is cleared so later loads of other screens do not pick it
                ' up.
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

                'To eliminate bugs,BtnClose visibility set to false
                BtnClose.Visible = False
                ' An operation tag starting with "V" is view mode. It reuses the dataset already
                ' held in session instead of building a fresh one.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                StrXmlCaption = FnXMLforCaption()
                Dim xmldoc As XmlDocument
                xmldoc = New XmlDocument
                ' LoadXml throws on malformed caption XML, which ends in the catch block and the
                ' error page.
                xmldoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmldoc)
                StrXmlCaption = xmldoc.InnerXml

                objOMan.ScrXmlCaption = StrXmlCaption
                'ViewState variables are used to set the values when
                'the server roundtrips are happen
                ViewState("StrXmlCaption") = StrXmlCaption

                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                '----Inserting audit for screen open
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                'This portion checks whether the screen opened from parent 
                'to child using go it button
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        ' The trigger is removed before acting on it, so a refresh of this page
                        ' does not repeat the get-it or parent action.
                        Session.Remove("BtnTriggered")

                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        'This portion checks whether the screen is opened
                        'from child back to parent using top Up Arrow

                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Session keys are prefixed with the value from the page hidden field, so
                        ' each screen's parent toolbar action and dataset stay separate.
                        Dim StrParentAXN As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")

                        'to close the screen the parent purpose value should be null
                        If StrParentAXN = "" Then Exit Sub

                        ' The parent's toolbar action becomes this screen's operation tag, and the
                        ' entity collection and dataset are reloaded under that tag.
                        FnChangeColValues("evOprtnTag", StrParentAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        'Added on 22-Aug-07
                        'Purpose: To get  the dsFields from the Parent Screen
                        'Begin
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        'End
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        ' Session("Dsflds") was copied from the parent's saved dataset above. It
                        ' is read back after the toolbar action and removed so it is not left
                        ' behind for other screens.
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' This check runs again because the operation tag may have been changed by the
                ' parent-return branch above.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage = True Then
                        ' For child screens, BtnParent was hidden earlier only if IsChildPage was
                        ' False; here it is shown again, and the dataset is rebuilt from the
                        ' session variables.
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        'Added the condition check
                        '1] Need to execute the cancel action in default modes
                        '2] We should execute only in Delete mode after FnVerifySingleAuth of toolbar function
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim retVal
                    ' retVal is untyped; the comparison below treats the string "-1" as success.
                    retVal = FnPageInitFuncs()

                    ' Any result other than "-1" shows a message keyed on the first letter of the
                    ' operation tag. It stops before data is retrieved and sets IsFromPostBack so
                    ' the message is not raised repeatedly.
                    If retVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()

                    ' The current toolbar value is put in front of the earlier content, separated
                    ' by "#": for example "Z" and "A" give "Z#A".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                    'Added on 29/04/2011
                    'Saving the deault OMTakGroup
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")

                End If

            Else
                'assigning back the variables from viewstate
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                'Get the fields inside the session to dataset .
                GetDsfldsFrmSession()
            End If

            'Assign control values to EntColl Object
            'Assign EntColl Object value to State variables
            AsgnEntColintoStorage()
            'This portion assigns the value of Dataset to State variable
            AsgnDsfldsintoSession()


        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)


            ' Every failure in loading ends here. Early Exit Sub paths above skip saving the
            ' entity collection and dataset back into state.
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub

End Class
