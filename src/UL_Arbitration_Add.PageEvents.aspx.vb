' Handles the Init, Load and PreRender events and a hidden toolbar button for a data-entry screen
' that also has a view mode. Load checks the signed-on user and menu rights, and restores entity
' columns and the dataset from storage. On the first request it builds the dataset, captions and
' schema, or it rebuilds the parent state when control returns from a child page. Before ending
' normally, Load writes the entity columns and dataset back to storage. PreRender registers the
' client task and end-of-process scripts. Each handler publishes any exception, stores the message
' in Session("TTErrMsg") and redirects to the shared error page.
Imports System.Data
Imports System.Xml
Imports TTUIUtils.Indexer
Imports TTUtils.CommonUtils
Imports TTDateWeb.ExportDataFunctions

Imports System
Imports DAL_INTACCTS

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Any failure while building the controls goes to the same error path as the other handlers,
    ''' so the page is never rendered half-initialized.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' Response.Redirect with only a URL ends the response, so nothing after the Catch
            ' block runs for this request.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            '*** Setting Session Timeout 
            Dim strWindowSessionExp As String
            ' Session.Timeout is in minutes, while setTimeout needs milliseconds: a 20 minute
            ' timeout gives 20 * 60 * 1000 = 1,200,000 ms before FnSessionEnded fires in the
            ' browser.
            strWindowSessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            '*** Registration of Session Exp script for Mulitple Alert Message

            RegisterStartupScript("SessionExp", strWindowSessionExp)

            '*** If Usr Id is blank then, control is relegated to SignON page
            If Session("evUsrId") = "" Then
                ' With no user id, Load only registers the login redirect script and stops, so
                ' nothing is stored back into session or hidden fields for this request.
                Dim objUsrIdMsg As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", objUsrIdMsg)
                Exit Sub
            End If

            '*** Verification as to whether the Request of the Web is a Child Page
            If Not IsPostBack Then
                ' The child-page check and screen session setup run only on the first request; on
                ' postbacks IsChildPage is read back from ViewState instead.
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If


            '*** Modifying Session.SessionId to UnQ Sess Id So that system can distinguish the multiple session from the same user
            Session("UNQID") = Session.SessionID


            '*** Checking of the menu item valid

            Dim arrIsMnuValid() As String
            ' The menu check gets the unique session id, the user id, the first part of the hidden
            ' query-string value, today's date and time-of-day joined by two spaces, the branch
            ' and the job role; element 0 of the returned array is "-1" when access is allowed.
            arrIsMnuValid = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)

            ' On a refused menu, the first pass sets the IsFromPostBack flag and shows element 1
            ' as the message. A later pass, with the flag already set, calls ProcBtnUp instead.
            If arrIsMnuValid(0) <> "-1" Then

                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = arrIsMnuValid(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If

            End If

            '*** Getting Storage Values from Form Collection of ScrType which can be sent from Previous Pages as Hidden Columns

            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ' The screen type passed in through the session is used once: it is copied to
                ' ViewState and the hidden field, then the session entry is cleared so later pages
                ' do not pick it up.
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            '*** Getting All Entity Columns of Tab specific Dataset of particular Web Page
            GetEntColFrmStorage()

            '*** Refreshing the Session Value
            ProcRefreshSessions()

            '*** Condition to Check whether its firt time of the Web Page
            If Not IsPostBack Then


                '*** If page is not child page parent button is hide
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If

                BtnClose.Visible = False

                '*** Should not Initialize for View ....
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' An operation tag starting with "V" means view mode, which loads the existing
                    ' dataset from session instead of creating a new one and new entity variables.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If


                ProcAsgnEntValues()

                ' The caption XML has values written into it through a DOM, is serialized back,
                ' and is kept in ViewState so postbacks reuse it without rebuilding.
                StrXmlCaption = FnXMLforCaption()

                '*** Assigning the value to the captions
                Dim MsgDom As New XmlDocument
                MsgDom.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(MsgDom)
                StrXmlCaption = MsgDom.InnerXml
                '****************

                objOMan.ScrXmlCaption = StrXmlCaption

                ViewState("StrXmlCaption") = StrXmlCaption

                ' The dataset schema is captured once and kept in ViewState, because postbacks
                ' restore objOMan's schema from there rather than from dsFlds.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema

                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                '*** Inserting the Audit Trial
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                Format(TTDdate.Text, Global_asax.DateFormat)
                Format(TTDdateofrelease1.Text, Global_asax.DateFormat)
                Format(TTDdateofdoc.Text, Global_asax.DateFormat)
                Format(TTDmortgagedate.Text, Global_asax.DateFormat)
                Format(TTDdateofpermission.Text, Global_asax.DateFormat)
                Format(TTDfillingdate.Text, Global_asax.DateFormat)
                Format(TTDstatement.Text, Global_asax.DateFormat)
                Format(TTDabjdate.Text, Global_asax.DateFormat)
                Format(TTDabjorderdate.Text, Global_asax.DateFormat)
                Format(TTDmpdate.Text, Global_asax.DateFormat)
                Format(TTDorderdate.Text, Global_asax.DateFormat)
                Format(TTDawarddate.Text, Global_asax.DateFormat)
                Format(TTDepdate.Text, Global_asax.DateFormat)
                Format(TTDasondate.Text, Global_asax.DateFormat)
                Format(TTDdateofwrittenoff.Text, Global_asax.DateFormat)
                Format(TTDdateofd2notice.Text, Global_asax.DateFormat)
                Format(TTDdateofd6notice.Text, Global_asax.DateFormat)
                Format(TTDdateofd7notice.Text, Global_asax.DateFormat)
                Format(TTDdateofd8notice.Text, Global_asax.DateFormat)
                Format(TTDdateofd9notice.Text, Global_asax.DateFormat)
                Format(TTDdateofd10notice.Text, Global_asax.DateFormat)
                Format(TTDpublicationdate.Text, Global_asax.DateFormat)
                Format(TTDsaledate.Text, Global_asax.DateFormat)
                Format(TTDsalecertificatedate.Text, Global_asax.DateFormat)

                '*** For view
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' Session("BtnTriggered") marks a return from a child page: "btnGetIt" runs the
                ' get-it action, while "BtnParent" or "BtnUp" rebuild the parent state.
                If Session("BtnTriggered") IsNot Nothing Then

                    If Session("BtnTriggered") = "btnGetIt" Then

                        '*** Remove the variable used in child page closing
                        Session.Remove("BtnTriggered")
                        FnGetItAction()

                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")

                        '*** Remove the variable used for Child Page remembrance
                        '*** For carrying the parent id  values
                        Session.Remove("PrntIDs")

                        ' The parent's toolbar action is stored under a key that starts with the
                        ' second part of the hidden query-string value; if it is empty, Load exits
                        ' here and skips the final storage steps.
                        Dim strPrntTlBarAXN As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If strPrntTlBarAXN = "" Then
                            Exit Sub
                        End If

                        FnChangeColValues("evOprtnTag", strPrntTlBarAXN, False)

                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's saved dataset is staged in Session("Dsflds") for the task
                        ' and retrieve calls, then copied into dsFlds, and the temporary key is
                        ' removed.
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

                '*** Should Not Enter items into Dataset for View
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then

                    ' Outside view mode, a child page shows the parent button and rebuilds its
                    ' dataset from session variables. A top-level page shows the close button
                    ' instead, and cancels when the toolbar value is "Z" or empty.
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


                    '*** Page Validations
                    Dim IntReturnFuncVal
                    ' Page validations return "-1" when they pass; any other value sets the
                    ' IsFromPostBack flag and shows the message page for the first letter of the
                    ' operation tag.
                    IntReturnFuncVal = FnPageInitFuncs()
                    If IntReturnFuncVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If


                    FnRetriveFromDs()
                    ' The current toolbar value is prefixed to the hidden field, so toolbar "A"
                    ' and an existing value "X" give "A#X".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If


            Else
                '*** Page is a result of PostBack

                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                ' On postbacks, the caption and schema saved on the first request are handed back
                ' to objOMan before the hidden fields and session dataset are read.
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                '*** Getting Values from Hidden Fields to the Server variables
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            '*** Saving Values from Entity Columns in Storage in Hidden variable
            AsgnEntColintoStorage()
            '*** Saving Values from Dataset to Session Variable
            AsgnDsfldsintoSession()


        Catch ex As Exception
            ' The storage writes just above run only when Load reaches its end; each early Exit
            ' Sub leaves the storage from the previous request in place.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try



    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender

        Try

            '*** Refreshing the Session Values

            Dim StrChildPageId As String
            ' The child page id is the second part of the hidden query-string value. On a first
            ' request, its PrntTlBarAXN and CALLED session entries are removed after Load has read
            ' them, so they apply to one load only.
            StrChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                If Session(StrChildPageId & "PrntTlBarAXN") IsNot Nothing Then
                    Session.Remove(StrChildPageId & "PrntTlBarAXN")
                End If
                If Session(StrChildPageId & "CALLED") IsNot Nothing Then
                    Session.Remove(StrChildPageId & "CALLED")
                End If
            End If

            '*** Registration of Task Progress Starts
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                ' The task script is registered only if the "ExecuteTask" key is not already
                ' registered, so it is never registered twice in one response.
                FnExecuteTask(True)
            End If

            If ViewState("OMTaskGroup") <> Nothing Then
                ' A task group stored in ViewState has its start script registered again on every
                ' render, including postbacks.
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If
            '*** Registration of Task Progress Ends


            '*** Setting the End Of Process Java Script Function in PostBack to Client
            Dim strPostBackScript As String
            strPostBackScript = "<script language=JavaScript>"
            ' The pieces join to "<script language=JavaScript>fnOnProcessEnd();</script>", which
            ' runs in the browser after every response.
            strPostBackScript = strPostBackScript & "fnOnProcessEnd();<"
            strPostBackScript = strPostBackScript & "/script>"
            RegisterStartupScript("OnProcessEnd", strPostBackScript)

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try


    End Sub

    ''' <summary>
    ''' The hidden button posts the toolbar choice held in ToolTxt; the trimmed value goes to
    ''' FnToolbarActions with False, whereas the child-return path in Load passes True.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick

        '*** Triggered when Toolbar is clicked

        Try

            '*** Calling Toolbar Action Function
            FnToolbarActions(ToolTxt.Value.Trim(), False)

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

End Class
