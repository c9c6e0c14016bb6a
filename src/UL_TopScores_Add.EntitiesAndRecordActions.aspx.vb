#Region "Impors"
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient
Imports OM_INTACCTS
#End Region
Imports Microsoft.VisualBasic

Partial Class UL_TopScores_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Builds the entity-variable array sent with every server request. ReDim (23) gives 24 slots,
    ''' indices 0 to 23. Each slot is a Collection holding the value under key "INNERTEXT" and the
    ''' entity name under key "NAME". Session values are read at the moment this runs.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            'In the following lines of code, 24 objects are created for collection 
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection

            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)

            ColnEntVar(4) = New Collection
            ' Positions 1, 2 and 4 of the pipe-separated HdnPageQryStrVal hold the menu id, screen
            ' id and access rights, matching the MId|ScrId|MenuPath|AccessRights layout that
            ' ProcBtnUp writes.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)

            ColnEntVar(7) = New Collection
            ' Entries given "" start empty. evRecStatus and the modified-status, modified-by and
            ' modified-date entries in slots 21 to 23 are the ones FnRetriveFromDs reads back for
            ' the status bar.
            ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)

            ColnEntVar(15) = New Collection
            ' evDateTime starts from the session value, and FnChangeColValues overwrites it before
            ' each server call.
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)

            'The following line was added to include session id in the entity variables 
            'collection as this would need for all screens and collection is not mutable  
            'in case it needs to be added else where 
            ColnEntVar(17) = New Collection
            ' The session id is stored under the entity name evGenUniqueID.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)

            'Update customer name
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)

            'The following code is added as Modified record is mandatory by OMSave.cls   
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the menu one level up. The up-menu's fields are written into HdnPageQryStrVal
    ''' temporarily so FnRetPageHdnVal can pick them out by position while the URL is built. The
    ''' original value is then put back so this page keeps its own menu and screen ids.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dstemp As New DataSet
            ' The first argument joins the screen id, user id and current time of day, so it
            ' differs from one call to the next.
            dstemp = ObjOmMgr.FnGetUpMenuDetl(CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dstemp.Tables.Count > 0 AndAlso dstemp.Tables(0).Rows.Count > 0 Then
                Dim drtemp As DataRow = dstemp.Tables(0).Rows(0)
                Dim strTempQryString As String = HdnPageQryStrVal.Value
                Dim strUpUrl As String
                HdnPageQryStrVal.Value = FnChkDBNull(drtemp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("AccessRights"), "String").Trim
                Dim strLinkVal As String = FnChkDBNull(drtemp("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drtemp("MnuType"), "String").Trim
                ' Menu type "M" uses the link as it stands; any other type gets a query string.
                ' For example, link "P.aspx" becomes
                ' "P.aspx?ACR=rights&MID=menu&SCR=screen&MPT=path", with the four values taken
                ' from the up-menu row.
                If (strMnuType = "M") Then
                    strUpUrl = strLinkVal
                Else
                    strUpUrl = strLinkVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = strTempQryString
                drtemp = Nothing

                Dim scr As String = "<SCRIPT language='javascript'>FnLinkUp('" + strUpUrl + "')</SCRIPT>"
                ' The script calls the client function FnLinkUp with the URL when the page loads;
                ' the key "UpMenu" keeps it from being registered twice in one response.
                RegisterStartupScript("UpMenu", scr)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but using the top-menu lookup and its own script key "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dstemp As New DataSet
            dstemp = ObjOmMgr.FnGetTopMenuDetl(CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dstemp.Tables.Count > 0 AndAlso dstemp.Tables(0).Rows.Count > 0 Then
                Dim drtemp As DataRow = dstemp.Tables(0).Rows(0)
                Dim strTempQryString As String = HdnPageQryStrVal.Value
                Dim strUpUrl As String
                HdnPageQryStrVal.Value = FnChkDBNull(drtemp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drtemp("AccessRights"), "String").Trim
#Region " To Open Menu In Different Window Depending on Type"
                Dim strLinkVal As String = FnChkDBNull(drtemp("link"), "String").Trim
                Dim strMnuType As String = FnChkDBNull(drtemp("MnuType"), "String").Trim
                If (strMnuType = "M") Then
                    strUpUrl = strLinkVal
                Else
                    strUpUrl = strLinkVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
#End Region
                HdnPageQryStrVal.Value = strTempQryString
                drtemp = Nothing

                Dim scr As String = "<SCRIPT language='javascript'>FnLinkUp('" + strUpUrl + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", scr)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores the entity collection in session under the screen id plus "EntColl", so each screen
    ''' in the same session keeps its own copy. The key depends on HdnPageQryStrVal already holding
    ''' the screen id.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrPath + "EntColl") Is Nothing Then
                Session.Add(strScrPath + "EntColl", ColnEntVar)
            Else
                Session(strScrPath + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the collection that AsgnEntColintoStorage saved, or builds a fresh one with
    ''' procInitEntVar when this screen has none in session.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrPath + "EntColl") IsNot Nothing Then
                ColnEntVar = Session(strScrPath + "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrPath + "Dsflds") Is Nothing Then
                Session.Add(strScrPath + "Dsflds", dsFlds)
            Else
                Session(strScrPath + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback: if the session holds no dataset for this
    ''' screen, dsFlds keeps whatever was already assigned to it.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrPath + "Dsflds") IsNot Nothing Then
                dsFlds = Session(strScrPath + "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    'Purpose                          : To refresh session related variables
    Private Sub ProcRefreshSessions()
        Try
            ' The user's browser language takes priority; the branch default language is used only
            ' when the session holds no browser language.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = (Now.Date)
            FnRecModifyStatus(False)
            ' The screen type is read from the SCRTYP query string on each call.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    'Purpose                          : assign entity variable values in page
    Private Sub ProcAsgnEntValues()
        Try
            ' HdnMenuID and HdnScreenID take positions 1 and 2, and the menu-path display takes
            ' position 3.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = (Session("evBnkName") & "-" & Session("evBrName"))
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    'Function Name                    : ProcDraftAction
    'Purpose                          : To save draft values to the table
    'Date of Creation                 : 13 March 2006
    Private Sub ProcDraftAction()
        Try
            Dim objReturn As Object
            ' FnSaveValues gives "-1" on success. Any other value shows the message held in
            ' ToolTxt and leaves the form as it is.
            objReturn = FnSaveValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' On success, ToolTxt is put in front of HdnDynTlBrChange with a "#" separator,
                ' and both ViewState clear flags are set before FnShowMsgPage gets the code "F".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    'Function Name                    : ProcGetHistoryAction
    'Purpose                          : To retrieve a history record
    'Date of Creation                 : 13 March 2006
    Private Sub ProcGetHistoryAction()
        Try
            Dim objReturn As Object
            ' Any value other than "-1" shows the ToolTxt message and leaves the method before the
            ' form is touched.
            objReturn = FnGetHistoryValues()
            'Validate if record is locked
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ' A history record is shown read-only. The clear flags stay False, the detail fields
            ' are disabled while the key fields are enabled again, and focus then moves to
            ' txtGetIt.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    'Function Name                    : ProcGetDraftAction
    'Purpose                          : To retrieve a Draft record
    'Date of Creation                 : 13 March 2006
    Private Sub ProcGetDraftAction()
        Try
            Dim objReturn As Object
            objReturn = FnGetDraftValues()
            'Validate if record is locked
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' A draft is opened for editing, so the detail fields are enabled and focus goes to
            ' the first detail field if it is enabled.
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    'Function Name                    : ProcGetUnauthorised
    'Purpose                          : To retrieve a Unauthorised record
    'Date of Creation                 : 13 March 2006
    Private Sub ProcGetUnauthorised()
        Try
            Dim objReturn As Object
            objReturn = FnGetUnauthorised()
            'Validate if record is locked
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' Passing False for focus skips moving focus to the key field, which the next two
            ' lines disable. After them, neither key nor detail fields accept input.
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub


    'Function Name                    : ProcApprovalAction
    'Purpose                          : To confirm the record
    Private Sub ProcApprovalAction()
        Try
            Dim objReturn As Object
            ' Approval, reject and confirm follow the same save-and-refresh steps as
            ' ProcDraftAction and differ only in the code passed to FnShowMsgPage.
            objReturn = FnSaveValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub


    'Function Name                    : ProcRejectAction
    'Purpose                          : To reject the record
    Private Sub ProcRejectAction()
        Try
            Dim objReturn As Object
            objReturn = FnSaveValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub


    'Function Name                    : ProcConfirmAction
    'Purpose                          : To confirm confirm record
    Private Sub ProcConfirmAction()
        Try
            Dim objReturn As Object
            objReturn = FnSaveValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    'Function Name                    : ProcExecuteAction
    'Purpose                          : To execute the record
    Private Sub ProcExecuteAction()
        Try
            Dim objReturn As Object
            ' On success, the form is not refilled from the reply and no ViewState clear flags are
            ' set, unlike the save actions.
            objReturn = FnExecuteValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Try
            Dim objReturn As Object
            objReturn = FnPrintValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim drtemp As DataRow
                drtemp = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' The report URL is read from the TBLCONTROLDEF row that the print reply wrote
                ' back into dsFlds.
                Call ProcGenerateRpt(drtemp("URL"))
                drtemp = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        Try
            Dim objReturn As Object
            ' After a delete, the form is refilled from the reply, but the ViewState clear flags
            ' are not changed.
            objReturn = FnDeleteValues()
            If objReturn <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
