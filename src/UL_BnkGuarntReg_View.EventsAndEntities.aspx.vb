Imports System.Data
Imports System.Math
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath
Imports System.Web.HttpServerUtility
Imports THEMEPROCBS.FormControls
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports System.Web
Imports THEMEPROCBS.EXCEPTIONS
Imports THEMEPROCBSFRW
Imports THEMEPROCBSFRW.FRW.TTErrorHandler
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports THEMEPROCBS.SAM

Partial Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page


#Region "Global Declaration"

    ''' <summary>
    ''' Data-access object typed clsTHEMEPROCBS; in this file it is only released in Page_Unload.
    ''' </summary>
    Private ObjTHEMEPROCBS As WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS


#End Region

    ''' <summary>
    ''' Handles the answer to a message page shown earlier and takes one of three paths. These are
    ''' an accepted business-rule override, navigation up after a refused or failed load, or a
    ''' return to the toolbar state saved in PreTBAction.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim IsFromFnReval As Boolean = False
            Dim x As String = HdnErrMsgvalue.Value
            ' A "Y" answer only overrides when the stored message contains the BRExceptions type.
            ' In that case the operation tag is set back to the pre-message action and the toolbar
            ' action is rerun with blnAllowOverride set.
            If x = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                Dim strid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                ' Blanking this screen's stored entity collection and dataset makes
                ' GetEntColFrmStorage rebuild defaults on the next visit.
                Session(strid & "EntColl") = Nothing
                Session(strid & "Dsflds") = Nothing
            Else
                ' IsFromEvent holds a flag and an optional control id joined by #. For example,
                ' "True#btnHidden" becomes "True" with focus set on btnHidden, while a single part
                ' is kept as is.
                If IsNothing(ViewState("IsFromEvent")) = False Then
                    Dim arr() As String = ViewState("IsFromEvent").Split("#")
                    Select Case arr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = arr(0)
                        Case 2
                            ViewState("IsFromEvent") = arr(0)
                            SetFocus(arr(1))
                    End Select
                End If

                ' Only message pages not raised by a server event restore the toolbar; after an
                ' event the flag is just reset to False.
                If ViewState("IsFromEvent") <> "True" Then
                    ' After a C action that returned a Process message, an "N" answer leads to a
                    ' cancel. Otherwise a screen with child pages saves the current tag in
                    ' OprtnTagTemp and moves PreTBAction to M.
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                            If x = "N" Then
                                IsFromFnReval = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    ' A cancel first sets PreTBAction to Z, so the lines below apply Z as the tag
                    ' and toolbar value. On a V screen whose previous action was V, the toolbar
                    ' action is rerun as Z.
                    If IsFromFnReval Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf (StrScrType = "V") And (ViewState("PreTBAction") = "V") Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Whichever path was taken, the operation tag, ToolTxt and the restored
                    ' toolbar all end on PreTBAction.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch ex As Exception
            ' Failures here follow the same publish, store and redirect pattern as the other
            ' handlers.
            Call FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Drops page-level references and resets the override and child-page flags at the end of each
    ''' request. Anything needed later was already written to Session or ViewState during Page_Load.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = False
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
            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            Call FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares and opens a child screen, leaving behind what the return trip through Page_Load
    ''' needs.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Try
            Dim Jvalue As String
            Dim JsFnArgcount As Integer
            Dim str As String
            Dim arrList As String()
            ' The current toolbar action is saved under the screen id plus PrntTlBarAXN; Page_Load
            ' replays it after BtnParent or BtnUp.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim
            ' The parent ids are stored as menu id|screen id, taken from positions 1 and 2 of
            ' HdnPageQryStrVal.
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Key field values, the dataset and session variables are gathered first, then both
            ' the entity collection and dataset are written to Session before the child opens.
            ProcAsgnKeyFldValToSes()
            FnAssignToDataset()
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' HDNCommon carries the FnOpenWindow arguments separated by |. Each one is
            ' JavaScript-string encoded and quoted, so "A|B" becomes FnOpenWindow('A','B').
            arrList = FnSplit(HDNCommon.Value, "|")
            str = "FnOpenWindow("
            For JsFnArgcount = 0 To arrList.Length - 1
                If JsFnArgcount = arrList.Length - 1 Then
                    str = str & "'" & HttpUtility.JavaScriptStringEncode(arrList(JsFnArgcount)) & "')"
                Else
                    str = str & "'" & HttpUtility.JavaScriptStringEncode(arrList(JsFnArgcount)) & "',"
                End If
            Next
            ' Clearing HDNCommon keeps a later postback from opening the child window again.
            HDNCommon.Value = ""
            Jvalue = "<SCRIPT language='javascript'>" & str & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", Jvalue)
        Catch ex As Exception
            Call FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Initialize Entity Variables"

    ''' <summary>
    ''' Builds 24 entity variables, indices 0 to 23, each a Collection holding its value under
    ''' INNERTEXT and its name under NAME. Session-based entries take the values present at call
    ''' time, and evOprtnTag starts as Z.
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
            ' Menu id, screen id and access rights come from positions 1, 2 and 4 of
            ' HdnPageQryStrVal, the same positions ProcBtnUp fills with MId, ScrId and
            ' AccessRights.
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
            ' The generated unique id is the ASP.NET session id, the same value Page_Load stores
            ' as UNQID.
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

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Btn Navigation Events"

    ''' <summary>
    ''' Finds the parent menu entry for this screen and, when one is returned, registers a FnLinkUp
    ''' script pointing to it. With no rows nothing is registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim DsUpNav As DataSet
        Dim DrwUpNav As DataRow
        Dim StrUpMenuPath As String
        Dim StrLinkFld As String
        Dim StrMnuTyp As String
        Dim JvalueUP As String
        Try
            DsUpNav = New DataSet
            ' The first argument joins screen id, user id and time of day into a per-call
            ' identifier; menu id, user id and job role select the entry.
            DsUpNav = ObjOmMgr.FnGetUpMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsUpNav.Tables.Count > 0 AndAlso DsUpNav.Tables(0).Rows.Count > 0 Then
                DrwUpNav = DsUpNav.Tables(0).Rows(0)
                ' HdnPageQryStrVal is briefly overwritten with the parent's
                ' MId|ScrId|MenuPath|AccessRights so FnRetPageHdnVal can read the parent's fields.
                ' It must be restored afterwards, because leaving it changed would make the
                ' Session keys written later in this request use the parent's screen id.
                Dim strTemp As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrwUpNav("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("AccessRights"), "String").Trim
                StrLinkFld = FnChkDBNull(DrwUpNav("link"), "String").Trim
                StrMnuTyp = FnChkDBNull(DrwUpNav("MnuType"), "String").Trim
                ' Type M links are used as they are; others get a query string. For example, link
                ' P.aspx with fields 7|9|X|R gives P.aspx?ACR=R&MID=7&SCR=9&MPT=X.
                If StrMnuTyp = "M" Then
                    StrUpMenuPath = StrLinkFld
                Else
                    StrUpMenuPath = StrLinkFld & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = strTemp
                DrwUpNav = Nothing
                JvalueUP = "<SCRIPT language='javascript'>FnLinkUp('" & StrUpMenuPath & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", JvalueUP)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but the target is the top menu entry from FnGetTopMenuDetl and the
    ''' script is registered under CloseMenu.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim DsUpNav As DataSet
        Dim DrwUpNav As DataRow
        Dim StrUpMenuPath As String
        Dim StrLinkFld As String
        Dim StrMnuTyp As String
        Dim JvalueClose As String
        Try
            DsUpNav = New DataSet
            DsUpNav = ObjOmMgr.FnGetTopMenuDetl((FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsUpNav.Tables.Count > 0 AndAlso DsUpNav.Tables(0).Rows.Count > 0 Then
                DrwUpNav = DsUpNav.Tables(0).Rows(0)
                Dim strTemp As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrwUpNav("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrwUpNav("AccessRights"), "String").Trim
                StrLinkFld = FnChkDBNull(DrwUpNav("link"), "String").Trim
                StrMnuTyp = FnChkDBNull(DrwUpNav("MnuType"), "String").Trim
                If StrMnuTyp = "M" Then
                    StrUpMenuPath = StrLinkFld
                Else
                    StrUpMenuPath = StrLinkFld & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restored for the same reason as in ProcBtnUp: later storage keys depend on
                ' position 2 of this value.
                HdnPageQryStrVal.Value = strTemp
                DrwUpNav = Nothing
                JvalueClose = "<SCRIPT language='javascript'>FnLinkUp('" & StrUpMenuPath & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", JvalueClose)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "COLLENTVAR STORAGE"

    ''' <summary>
    ''' Stores ColnEntVar under the screen id plus EntColl, so each screen in the same Session keeps
    ''' its own entity collection.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim ScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ScrId & "EntColl") Is Nothing Then
                Session.Add(ScrId & "EntColl", ColnEntVar)
            Else
                Session(ScrId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Restores ColnEntVar for this screen. When no entry exists, as after btnHdnErrMsg blanks it,
    ''' defaults are rebuilt with procInitEntVar and evOprtnTag is Z again.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim ScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ScrId & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(ScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "DSFLDS STORAGE"

    ''' <summary>
    ''' Stores dsFlds under the screen id plus Dsflds. Page_Load calls this at the end of each load
    ''' that gets that far, and btnChildMnu calls it before opening a child.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strid & "Dsflds") Is Nothing Then
                Session.Add(strid & "Dsflds", dsFlds)
            Else
                Session(strid & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When no dataset is stored for this screen, dsFlds is left as it was, so callers keep
    ''' whatever dataset they already hold.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strid & "Dsflds") IsNot Nothing Then
                dsFlds = Session(strid & "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
