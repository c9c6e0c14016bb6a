Imports TTDataAccess.TT
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.INTACCTS.OM


Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page
#Region "Declaration"
    'Event Variable

    Dim ObjWELNONO As WELNONO.DAL_WELNONO.clsWELNONO

#End Region
    ''' <summary>
    ''' Runs when the hidden button posts back. HdnErrMsgvalue holds the answer to the message whose
    ''' XML FnShowMsgPage saved in ViewState("StrRtnErrMsg"), and the branches are tried in order:
    ''' override, then Up navigation, then restoring the toolbar state.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Dim blnRevertFlg As Boolean
        Dim StrPrntvalue As String
        Dim ChildPageId As String
        Dim StrTmp() As String

        Try
            blnRevertFlg = False
            StrPrntvalue = HdnErrMsgvalue.Value
            ' A "Y" answer to a message that has a BRExceptions node runs the pending toolbar
            ' action again with blnAllowOverride set. The operation tag is first put back to the
            ' previous action so the rerun starts from that mode.
            If StrPrntvalue = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ' After a postback flagged IsFromPostBack, this path navigates up and then drops
                ' this screen's stored entity collection and field dataset. Exit Sub skips the
                ' toolbar restore below.
                ProcBtnUp()
                If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                ViewState("IsFromPostBack") = "False"
                ' The session keys use part 2 of HdnPageQryStrVal, the screen id. These are the
                ' same keys that AsgnEntColintoStorage and AsgnDsfldsintoSession write.
                ChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(ChildPageId & "EntColl") = Nothing
                Session(ChildPageId & "Dsflds") = Nothing
                Exit Sub
            Else
                If IsNothing(ViewState("IsFromEvent")) = False Then
                    ' IsFromEvent can hold "flag#controlId". For example, "True#txtAmt" becomes
                    ' "True" and moves focus to txtAmt. A value with no '#' is kept as it is.
                    StrTmp = ViewState("IsFromEvent").Split("#")
                    Select Case StrTmp.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = StrTmp(0)
                        Case 2
                            ViewState("IsFromEvent") = StrTmp(0)
                            SetFocus(StrTmp(1))
                    End Select
                End If
                ' This block restores the previous toolbar mode only when the message was not
                ' raised by a field event. An event-raised message just clears the flag in the
                ' Else branch.
                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then

                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then

                            ' After a Close (C) that returned a Process message, "N" cancels the
                            ' close. If the screen has a child page, the current tag is saved and
                            ' the mode is set to Modify (M) instead.
                            If StrPrntvalue = "N" Then
                                blnRevertFlg = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The record is reloaded from the dataset before any mode change, so the
                    ' cancel and toolbar calls below act on restored values.
                    FnRetriveFromDs()

                    If blnRevertFlg Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    Else
                        ' On a view-type screen that was still in View (V), the mode drops to Z
                        ' and the toolbar is rebuilt for it.
                        If (StrScrType = "V" And (ViewState("PreTBAction") = "V")) Then
                            ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                            FnToolbarActions(ViewState("PreTBAction"), True)
                        End If
                    End If

                    ' On every branch, the entity tag and the toolbar text are synced to
                    ' PreTBAction, so the next postback sees the restored mode.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)

                    FnChangeToPreTBAction()

                Else
                    ViewState("IsFromEvent") = "False"


                End If
            End If
        Catch Excp As Exception
            ' Any failure is logged, a localised message is stored in Session("TTErrMsg"), and the
            ' browser is sent to the shared error page. Every handler in this class uses the same
            ' three steps.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    ''' <summary>
    ''' Clears the page's member references when the request ends. The entity collection and field
    ''' dataset survive only through the Session copies made by AsgnEntColintoStorage and
    ''' AsgnDsfldsintoSession.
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
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch Excp As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Opens a child page. First it saves everything the child needs in Session, and only then does
    ''' it register the client script that opens the window.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Dim Str1 As String
        Dim i As Integer
        Dim Exp As Integer
        Dim Str2 As String
        Dim StrSplit() As String
        Try

            ' Saves the parent's current toolbar action under "<screenId>PrntTlBarAXN", and saves
            ' the pair "menuId|screenId" as PrntIDs.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' The order of these calls matters. Key fields and dataset values are collected before
            ' the entity collection and field dataset are copied into Session.
            ProcAsgnKeyFldValToSes()

            FnAssignToDataset()
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ' HDNCommon holds '|'-separated arguments for the client call. For example, "a|b|c"
            ' becomes FnOpenWindow('a','b','c').
            StrSplit = FnSplit(HDNCommon.Value, "|")

            Str2 = "FnOpenWindow("

            'Concatnating each element of the HDNCommon in Str2 with apostrophe(') in front and last
            For Exp = 0 To StrSplit.Length - 1
                If Exp = StrSplit.Length - 1 Then
                    ' Each argument is JavaScript-string-encoded, so quotes in a value cannot end
                    ' the literal early. The last argument closes the call with ')' instead of a
                    ' comma.
                    Str2 = Str2 & "'" & HttpUtility.JavaScriptStringEncode(StrSplit(Exp)) & "')"
                Else
                    Str2 = Str2 & "'" & HttpUtility.JavaScriptStringEncode(StrSplit(Exp)) & "',"
                End If
            Next Exp
            'Clearing the HDNCommon's value
            HDNCommon.Value = ""


            'Calling the FnOpenWindow to open the child page with the selected values
            Str1 = "<SCRIPT language='javascript'>" & Str2 & "</SCRIPT>"
            ' The script is registered under the key "OpenChildPage", so at most one such script
            ' is emitted per response.
            RegisterStartupScript("OpenChildPage", Str1)
        Catch Excp As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the 24-entry entity collection (indexes 0 to 23). Each entry is a Collection keyed
    ''' "INNERTEXT" (the value) and "NAME" (the variable name). FnChangeColValues and FnRtnColValue
    ''' find entries by NAME, not by index.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)

            ' Entries such as user, job role, dates, branch, language and company are copied from
            ' Session when the collection is built. Later changes to those Session values do not
            ' reach a collection that already exists.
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
            ' Menu id, screen id and access rights come from parts 1, 2 and 4 of HdnPageQryStrVal.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The operation tag starts as "Z". The toolbar code sets it to Z when it cancels or
            ' drops out of View mode.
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
            ' The session id gives this entry a value that is unique to the user's session.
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
    ''' Finds the menu one level up for the current screen and registers a FnLinkUp call that
    ''' navigates there. If no row comes back, nothing is registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim ds As DataSet
        Dim DrMenu As DataRow
        Dim Strlink As String
        Dim strMenuPath As String
        Dim Strmnutype As String
        Dim strScript As String
        Dim PrvMnuID As String

        Try
            ds = New DataSet
            ' The first argument joins screen id, user id and time of day, so each call passes a
            ' different key.
            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                DrMenu = ds.Tables(0).Rows(0)
                ' HdnPageQryStrVal is overwritten with the target menu's four parts only so that
                ' FnRetPageHdnVal can build the URL. It is restored afterwards so this page keeps
                ' its own identity.
                PrvMnuID = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("AccessRights"), "String").Trim
                Strlink = FnChkDBNull(DrMenu("link"), "String").Trim
                Strmnutype = FnChkDBNull(DrMenu("MnuType"), "String").Trim
                ' A menu of type "M" uses its link as given. Any other type gets the query string
                ' added, for example "x.aspx?ACR=R&MID=M1&SCR=S1&MPT=P".
                If Strmnutype = "M" Then
                    strMenuPath = Strlink
                Else
                    strMenuPath = Strlink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = PrvMnuID
                DrMenu = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & HttpUtility.JavaScriptStringEncode(strMenuPath) & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as ProcBtnUp, but uses the top-level menu. It registers its script under
    ''' "CloseMenu", so both scripts can be present in one response.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim ds As DataSet
        Dim DrMenu As DataRow
        Dim Strlink As String
        Dim strMenuPath As String
        Dim Strmnutype As String
        Dim strScript As String
        Dim PrvMnuID As String
        Try
            ds = New DataSet
            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                DrMenu = ds.Tables(0).Rows(0)
                PrvMnuID = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrMenu("AccessRights"), "String").Trim
                Strlink = FnChkDBNull(DrMenu("link"), "String").Trim
                Strmnutype = FnChkDBNull(DrMenu("MnuType"), "String").Trim
                If Strmnutype = "M" Then
                    strMenuPath = Strlink
                Else
                    strMenuPath = Strlink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = PrvMnuID
                DrMenu = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & HttpUtility.JavaScriptStringEncode(strMenuPath) & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores a reference to ColnEntVar in Session under "&lt;screenId&gt;EntColl". Later changes
    ''' to the array are therefore seen through the session entry.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim ChildPageId As String

        Try
            ChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ChildPageId & "EntColl") Is Nothing Then
                Session.Add(ChildPageId & "EntColl", ColnEntVar)
            Else
                Session(ChildPageId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the entity collection for this screen from Session. If none is stored, it builds a
    ''' fresh one with procInitEntVar, so ColnEntVar is set after any successful call.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim ChildPageId As String
        Try
            ChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(ChildPageId & "EntColl") Is Nothing) Then
                ColnEntVar = Session(ChildPageId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores dsFlds in Session under "&lt;screenId&gt;Dsflds". btnHdnErrMsg_ServerClick clears
    ''' this key when it navigates up.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim ChildPageId As String
        Try
            ChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ChildPageId & "Dsflds") Is Nothing Then
                Session.Add(ChildPageId & "Dsflds", dsFlds)
            Else
                Session(ChildPageId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback. If nothing is stored, dsFlds keeps
    ''' whatever value it already had.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim ChildPageId As String
        Try
            ChildPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(ChildPageId & "Dsflds") Is Nothing) Then

                dsFlds = Session(ChildPageId & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
