Imports System.Data
Imports System
Imports Microsoft.VisualBasic
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.EnterpriseServices
Imports System.security.principal
Imports Parse
Imports System.Collections.ObjectModel
Imports System.Xml.XPath
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Handles the postback from the hidden message button after a message is shown, taking one of
    ''' three paths: an override confirmation repeats the last toolbar action, a pending link-up
    ''' navigates away and clears this screen's stored state, and anything else restores the page to
    ''' its previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(sender As Object, e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnCalledFrmTab As Boolean = False
            Dim strflag As String
            strflag = HdnErrMsgvalue.Value
            ' VB's And evaluates both sides, so FnIsMsgTypeExist runs even when the flag is not
            ' "Y"; the override path needs both a "Y" answer and a BRExceptions message in the
            ' stored return text.
            If strflag = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' The override flag and the operation tag are set before FnToolbarActions runs, so
                ' the repeated action sees them already in place.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer stops a later postback from reading the same "Y" and
                ' repeating the override.
                HdnErrMsgvalue.Value = ""
            Else
                ' ViewState holds this as the string "True", so the comparison is against text,
                ' not a Boolean.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage Then
                        ' A child page records that the up button caused this request.
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    Dim strScrId As String
                    ' The screen id is segment 2 of the hidden query value, and the session keys
                    ' below are built from it plus a suffix. Removing both entries means the next
                    ' GetEntColFrmStorage call finds nothing and rebuilds the collection through
                    ' procInitEntVar.
                    strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(strScrId + "EntColl") = Nothing
                    Session(strScrId + "Dsflds") = Nothing
                    Exit Sub
                End If
                ' IsFromEvent may hold "flag#controlId". For example, "True#txtAmt" splits into
                ' two parts, which sets the flag to "True" and moves focus to txtAmt. A value with
                ' three or more parts matches no case and is left as it is.
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    Dim arrayStr As String()
                    arrayStr = ViewState("IsFromEvent").Split("#")
                    Select Case arrayStr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = arrayStr(0)
                        Case 2
                            ViewState("IsFromEvent") = arrayStr(0)
                            SetFocus(arrayStr(1))
                    End Select
                End If
                ' Only requests that did not come from a control event restore the toolbar state;
                ' event requests just reset the flag further down.
                If ViewState("IsFromEvent") <> "True" Then
                    ' When the current action is "C" and the message is of type Process, an "N"
                    ' answer marks the request for cancelling. Any other answer on a page with
                    ' child pages saves the current operation tag and makes "M" the action to
                    ' return to.
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If strflag = "N" Then
                                blnCalledFrmTab = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    ' The cancel path sets "Z" before ProcCancelAction, so the tag and ToolTxt
                    ' written below also end up as "Z".
                    If blnCalledFrmTab Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Every restore path finishes the same way: the operation tag and ToolTxt are
                    ' brought back in line with PreTBAction, so the client and server agree on the
                    ' current action.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' The flag is reset so that the next message postback is not mistaken for an
                    ' event one.
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ' Errors are published, the text for the user is built in the language chosen in
            ' ProcRefreshSessions, and the user is sent to the shared error page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Releases the page-level references at the end of each request. Assigning Nothing to a
    ''' Boolean such as blnAllowOverride sets it to False, the same value the two child-page flags
    ''' get explicitly.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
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
            IsChildPage = False
            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#Region "ENTERPRISE VARIABLE"
    ''' <summary>
    ''' Builds the enterprise variable array that GetEntColFrmStorage falls back on when the session
    ''' has none stored for this screen. Each slot is a Collection with the value under key
    ''' "INNERTEXT" and the variable name under key "NAME". Values come from the session, from
    ''' segments 1, 2 and 4 of the hidden query value, or from fixed defaults.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim with upper bound 23 gives slots 0 to 23, so all 24 entries below fit; adding
            ' another entry needs a higher bound.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection()
            ' Collection.Add takes the item first and the key second, so the session value is
            ' stored and found under "INNERTEXT".
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection()
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection()
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection()
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection()
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection()
            ' The operation tag starts at "Z", the same value the cancel path in
            ' btnHdnErrMsg_ServerClick sets.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            '-----------------------------------------------------Session variable

            ColnEntVar(9) = New Collection()
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection()
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection()
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection()
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection()
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection()
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection()
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection()
            ' The ASP.NET session id is used here, so this value is the same for every request
            ' within one session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection()
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection()
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")
            'evRecModifiedStatus
            ColnEntVar(21) = New Collection()
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")
            'evModifiedBy
            ColnEntVar(22) = New Collection()
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")
            'evModifiedDate
            ColnEntVar(23) = New Collection()
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")


        Catch
            ' A bare Throw rethrows with the original stack, leaving the handling to the caller's
            ' Catch block.
            Throw
        End Try
    End Sub
#End Region
#Region "PROCEDURES FOR TOOLBAR FUNCTIONALITY AND WORKFLOW"
#Region "LINKUP/CLOSE MENU FUNCTIONALITY"
    ''' <summary>
    ''' Looks up the parent menu entry and registers a client script that calls FnLinkUp with its
    ''' link. The hidden query value is overwritten with the row's fields in
    ''' MId|ScrId|MenuPath|AccessRights order, read back by segment to build the query string, and
    ''' then restored. For example, with segments numbered from 1 in that order, MId "M1", ScrId
    ''' "S2", MenuPath "A", AccessRights "R" and a link "p.aspx" give
    ''' "p.aspx?ACR=R&amp;MID=M1&amp;SCR=S2&amp;MPT=A".
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsUpMnu As New DataSet
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it differs on each call.
            dsUpMnu = ObjOmMgr.FnGetUpMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) _
                    + Session("evUsrId")) + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' If no table or row comes back, no script is registered and the page simply stays
            ' where it is.
            If dsUpMnu.Tables.Count > 0 AndAlso dsUpMnu.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow
                dr = dsUpMnu.Tables(0).Rows(0)
                Dim strOldValue As String
                Dim strLink As String
                Dim mnuType As String
                strOldValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim()
                strLink = FnChkDBNull(dr("link"), "String").Trim()
                mnuType = FnChkDBNull(dr("MnuType"), "String").Trim()
                ' A menu type of "M" uses the link unchanged; every other type gets the query
                ' string appended.
                If mnuType = "M" Then
                    strLink = strLink
                Else
                    strLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                ' Restoring the old value keeps the rest of this request working with the current
                ' screen's ids rather than the parent's.
                HdnPageQryStrVal.Value = strOldValue
                dr = Nothing
                Dim script As String
                script = "<SCRIPT language='javascript'>FnLinkUp('" + strLink + "')</SCRIPT>"
                ' RegisterStartupScript keeps only the first script registered under a given key
                ' in a request.
                Page.RegisterStartupScript("UpMenu", script)

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as ProcBtnUp, but uses the top menu lookup and the script key
    ''' "CloseMenu"; both still call the client-side FnLinkUp.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsUpMnu As New DataSet
            dsUpMnu = ObjOmMgr.FnGetTopMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) _
                    + Session("evUsrId")) + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsUpMnu.Tables.Count > 0 AndAlso dsUpMnu.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow
                dr = dsUpMnu.Tables(0).Rows(0)
                Dim strOldValue As String
                Dim strLink As String
                Dim mnuType As String
                strOldValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim()
                strLink = FnChkDBNull(dr("link"), "String").Trim()
                mnuType = FnChkDBNull(dr("MnuType"), "String").Trim()
                If mnuType = "M" Then
                    strLink = strLink
                Else
                    strLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = strOldValue
                dr = Nothing
                Dim script As String
                script = "<SCRIPT language='javascript'>FnLinkUp('" + strLink + "')</SCRIPT>"
                Page.RegisterStartupScript("CloseMenu", script)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Stores ColnEntVar under the screen id plus "EntColl", so each screen in one session keeps
    ''' its own copy. A new key is added with Add and an existing one is replaced.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session(strScrId + "EntColl")) Is Nothing Then
                Session.Add(strScrId + "EntColl", ColnEntVar)
            Else
                Session(strScrId + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' After this call ColnEntVar is either the stored copy or a freshly built one, unless
    ''' procInitEntVar throws.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId + "EntColl") IsNot Nothing Then
                ColnEntVar = Session(strScrId + "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session(strScrId + "Dsflds")) Is Nothing Then
                Session.Add(strScrId + "Dsflds", dsFlds)
            Else
                Session(strScrId + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the entity collection, dsFlds has no fallback here: when nothing is stored it keeps
    ''' whatever value it already held.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId + "Dsflds") IsNot Nothing Then
                dsFlds = Session(strScrId + "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets strlang to the browser language if one is in the session, otherwise to the branch's
    ''' default language; the error handlers pass this value to GetErrMsg.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try


            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")

            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' The business date comes from the session, while this panel shows the server's
            ' current calendar date.
            sbDatePnl.InnerText = Now.Date

            ' FnRecModifyStatus is called here with False, the opposite of the True that the
            ' message handler passes after restoring the action.
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fills the header from segments 1 to 3 of the hidden query value and from session values. The
    ''' &amp; operator treats a missing session value as an empty string, so a user "u1" with role
    ''' "ADM" shows as "u1[ADM]".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try

            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch
            Throw
        End Try
    End Sub

End Class
