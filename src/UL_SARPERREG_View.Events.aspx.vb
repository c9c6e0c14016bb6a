#Region "Namespace"
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports THEMEPROCBSFRW.FRW.TTTextManager
#End Region

Partial Public Class UL_SARPERREG_View
    Inherits System.Web.UI.Page

#Region "Variable"

    '***console variable declaration
#End Region

#Region "PreRenderEventHandle"
    ''' <summary>
    ''' Runs on every request just before rendering. On a first load it drops the screen-scoped
    ''' "PrntTlBarAXN" and "CALLED" session entries that FnGetIt and FnGHUToolBarAction write, so a
    ''' fresh visit does not see values written before it. It then finishes pending task work and
    ''' queues the client call that ends processing.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim StrScript As String
        Dim StrPageName As String

        Try
            ' The screen ID is the second pipe-separated segment of the hidden page value; for
            ' "M01|S01|Path|RW" it is "S01", which gives keys such as "S01CALLED".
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

            ' An OM task group is restarted only when ViewState holds one.
            If (Not ViewState("OMTaskGroup") = Nothing) Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            ' The closing tag is assembled from two pieces, so the result is the plain block
            ' "<script language=JavaScript>fnOnProcessEnd();</script>". It is registered under the
            ' fixed key "OnProcessEnd", so it appears at most once per response. It pairs with the
            ' fnOnProcessStart call attached in btnHidden_ServerClick.
            StrScript = "<script language=JavaScript>"
            StrScript += "fnOnProcessEnd();<"
            StrScript += "/script>"
            RegisterStartupScript("OnProcessEnd", StrScript)

        Catch ex As Exception
            ' The page event handlers in this class share this block. The error is published, its
            ' text is kept in Session("TTErrMsg") for the error page, and the browser is sent to
            ' that page. The helper routines below rethrow, so their failures land in blocks like
            ' this one.
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Controls Events"
    ''' <summary>
    ''' Forwards the toolbar code that the client wrote into ToolTxt, trimmed, to FnToolbarActions
    ''' with False; btnHdnErrMsg_ServerClick passes True when it recommits after an override.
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
    ''' When FnUIEventRtnFuncs returns anything but "-1", the message page is shown and the handler
    ''' stops. With "-1" the page reloads from the dataset and copies the OM property values into
    ''' Session.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim strReturnVal As Object
            Dim StrScript As String
            strReturnVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If strReturnVal <> "-1" Then
                ' The "#" joins a flag and a control ID for btnHdnErrMsg_ServerClick. There
                ' "True#btnHidden" splits into two parts: the flag becomes "True", focus returns
                ' to btnHidden, and the normal confirm processing is skipped.
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()
            'Assign Session Value from HTML OM Properties Collection
            FnAssgnSessValFrmOM()
            ' evOMSplValue starts as "" in procInitEntVar, so a script is registered only when
            ' some step has filled it. It is emitted as it stands under the key "btnHidden".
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
    ''' When HdnErrMsgvalue is "1", both the current and previous toolbar codes are reset to "Z" and
    ''' the earlier toolbar state is restored. The G/H/U action held in ToolTxt is not run in that
    ''' case.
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
    ''' BtnTriggered is set only after ProcBtnUp returns, so a failed lookup leaves the previous
    ''' value in Session.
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
    ''' Receives the user's answer to the message box that FnShowMsgPage produced in the previous
    ''' request. The answer comes from HdnErrMsgvalue ("Y" or "N") and is read together with the
    ''' message XML stored in ViewState("StrRtnErrMsg"). Three paths are tried in turn: overriding
    ''' business-rule exceptions, leaving the screen when a postback flag is set, and otherwise
    ''' restoring or cancelling the previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Dim blnProcessInitiated As Boolean
        Dim StrConfirmAction As String
        Dim ArrSplEvt() As String
        Dim StrSesPrefix As String
        Try

            blnProcessInitiated = False
            StrConfirmAction = HdnErrMsgvalue.Value
            ' And does not short-circuit in VB, so the stored message is parsed even when the
            ' answer is not "Y". Both the XML and the node name are upper-cased, so the node test
            ' ignores case. With "Y" and a BREXCEPTIONS node, blnAllowOverride is set and the
            ' previous action is re-tagged and re-run through FnToolbarActions with True.
            If StrConfirmAction = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                'Commit the Record
                Call FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' IsFromPostBack is set back to "False" before leaving, so a later answer takes the
            ' other paths. The screen's entity collection and field dataset held in Session are
            ' dropped as the page goes up a menu level.
            If ViewState("IsFromPostBack") = "True" Then
                Call ProcBtnUp()
                If IsChildPage = True Then
                    'If page is constructed by Parent Menu User...
                    'Then BtnTriggered Session value will be set to BtnUp when it is clicked
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                StrSesPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

                Session(StrSesPrefix & "EntColl") = Nothing
                Session(StrSesPrefix & "Dsflds") = Nothing
                Exit Sub
            ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                ' String.Split yields at least one element, so the flag becomes the text before
                ' "#". With exactly one "#", focus also moves to the named control. A value with
                ' more "#" signs matches no case and stays as it is.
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
            ' The toolbar state is restored only when the flag is not "True", meaning the click
            ' did not come from a UI event. A "True" flag is consumed by setting it back to
            ' "False".
            If ViewState("IsFromEvent") <> "True" Then
                ' This applies to a commit ("C") whose stored message has a PROCESS node. An "N"
                ' answer marks the process as started, so it is cancelled below. Any other answer
                ' on a screen with child pages keeps the current operation tag in OprtnTagTemp and
                ' makes "M" the action to return to.
                If ToolTxt.Value = "C" Then
                    'If YES or No then check any records exists with "C" tagged...
                    'If any records tagged with "C" tag then give the relational message or Commit the record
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
                ' Worked cases: an "N" answer sets PreTBAction to "Z" and cancels. A view-type
                ' screen whose previous action was "V" is re-tagged "Z" and viewed again through
                ' FnToolbarActions. In both cases the lines below then tag the record and restore
                ' the toolbar with "Z".
                If blnProcessInitiated = True Then
                    ViewState("PreTBAction") = "Z"
                    Call ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    'View the Record as usual time
                    Call FnToolbarActions(ViewState("PreTBAction"), True)
                End If

                ' The operation tag, ToolTxt and the toolbar buttons are all brought back to
                ' ViewState("PreTBAction").
                Call FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                'After processing the Retrieved records
                'Change the toolbar button functionality to previous one
                ToolTxt.Value = ViewState("PreTBAction")
                'Change Record Modify Status to False.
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
#End Region

#Region "Initialize Event Variable"
    ''' <summary>
    ''' Builds the 24 entries (indices 0 to 23) that describe the page's environment. Each entry is
    ''' a Collection holding the value under the key "INNERTEXT" and the field name under "NAME";
    ''' FnChangeColValues and FnRtnColValue find entries by that name. Values come from Session,
    ''' from segments 1, 2 and 4 of the hidden page value, and from the session ID. evOprtnTag
    ''' starts at "Z", and the status, task, OM and modification fields start empty.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier entries, so calling this again resets
            ' every value, including an operation tag that was already changed.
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
#End Region

#Region "Page UnLoad Event"
    ''' <summary>
    ''' Releases the page-level references once the response is done; setting blnAllowOverride to
    ''' Nothing makes it False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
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
#End Region

#Region " Process Menu Up Functionality "
    ''' <summary>
    ''' Looks up the parent menu entry for this screen and user. When one is found, it queues a
    ''' client call to FnLinkUp with that entry's address. With no table or no row, nothing is
    ''' registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsData As DataSet
        Dim LinkUpStr As String
        Dim UpScript As String
        Dim StrMnuPath As String
        Dim strMnuType As String
        Dim strHdnTemp As String
        Try
            dsData = New DataSet()
            ' The first argument joins the screen ID, the user ID and the current time of day; the
            ' menu ID, user and job role follow.
            dsData = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
                With dsData.Tables(0).Rows(0)
                    'This hack for to pass hidden values of string
                    strHdnTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = (FnChkDBNull(.Item("MId"), "String").Trim + "|")
                    HdnPageQryStrVal.Value += (FnChkDBNull(.Item("ScrId"), "String").Trim + "|")
                    HdnPageQryStrVal.Value += (FnChkDBNull(.Item("MenuPath"), "String").Trim + "|")
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    StrMnuPath = FnChkDBNull(.Item("link"), "String").Trim
                    strMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' For menu type "M" the link is used as stored. Otherwise the parent's values
                    ' are appended: MId "M2", ScrId "S5", MenuPath "P", AccessRights "R" and link
                    ' "x.aspx" give "x.aspx?ACR=R&MID=M2&SCR=S5&MPT=P".
                    If strMnuType = "M" Then
                        StrMnuPath = StrMnuPath
                    Else
                        StrMnuPath = StrMnuPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    'After processing... Again page values are back to original
                    HdnPageQryStrVal.Value = strHdnTemp
                End With
                ' Registered under the key "UpMenu", the FnLinkUp call runs when the page loads in
                ' the browser.
                LinkUpStr = "FnLinkUp('" & StrMnuPath & "')"
                UpScript = "<SCRIPT language='javascript'>" & LinkUpStr & "</SCRIPT>"
                RegisterStartupScript("UpMenu", UpScript)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
