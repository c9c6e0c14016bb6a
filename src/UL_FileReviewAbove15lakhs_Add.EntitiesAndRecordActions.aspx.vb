#Region "Generated Code"
#Region "Namespaces"
Imports System.Web
Imports System.Web.UI
Imports OM_INTACCTS.OM_INTACCTS
Imports DAL_INTACCTS.DAL_INTACCTS
Imports System.math
Imports System.Web.UI.WebControls
#End Region


Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

#Region "Variables Declaration"

#End Region 'End of Variables Declaration


#Region "Methods To Implement Entity Variables"
    Private Sub procInitEntVar()
        Try
            ' ReDim with an upper bound of 23 gives 24 slots, indices 0 through 23, one per entity
            ' variable below. A new variable needs this bound raised first, because assigning
            ' ColnEntVar(24) under the current bound throws an index-out-of-range error.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ' Collection.Add takes the item first and the key second, so each entry stores its
            ' value under the key "INNERTEXT" and its variable name under "NAME". Adding the same
            ' key twice to one Collection throws, which is why each entry adds each key exactly
            ' once.
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT") 'User id
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT") 'Job Role
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT") 'Logged in Date
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT") 'Logged in Time
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ' Position 1 of the pipe-separated hidden value is read here. ProcBtnUp writes that
            ' value as MId|ScrId|MenuPath|AccessRights, so positions 1, 2 and 4 used in this
            ' method give the menu id, screen id and access rights.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT") 'Menu Id
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT") 'Screen Id
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The operation tag starts as the literal "Z". The record status, task name, special
            ' values and the three modification entries below start as empty strings.
            ColnEntVar(6).Add("Z", "INNERTEXT") 'Operation Tag
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT") 'Record Status
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT") 'Task Name
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT") 'Branch Id
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT") 'Branch Name
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT") 'Branch Business Date
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT") 'Branch Curency
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT") 'Branch Default Language
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT") 'AccessRights
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT") 'DateTime
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT") 'User Browser Language
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' Session.SessionID is the ASP.NET session identifier, so this entry differs between
            ' concurrent browser sessions.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT") 'Session Id
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT") 'OMSplValue
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT") 'OMSpl Session Value
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT") 'Company Name
            ColnEntVar(20).Add("evCmpName", "NAME")

            'Implemented for record modification check
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT") 'Record Modified Status
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT") 'Record Modified By
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT") 'Record Modified Date
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            ' A bare Throw rethrows with the original stack trace intact. The same Try/Catch/Throw
            ' shape is used in every method here, so these blocks add no handling of their own.
            Throw
        End Try
    End Sub 'procInitEntVar
#End Region

#Region " Methods for Menu UP and Closing The Menu "
    ''' <summary>
    ''' ProcBtnUp asks ObjOmMgr.FnGetUpMenuDetl for a menu row and builds that row's link URL. It
    ''' does this by temporarily rewriting HdnPageQryStrVal so FnRetPageHdnVal can read the row's
    ''' fields back by position, then restores it. Finally it registers a startup script that calls
    ''' the client function FnLinkUp with the URL. When no table or row comes back, no script is
    ''' registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim ObjTblOmMenuDetl As DataSet
        Dim strLinkURL, strLinkName, strLinkMnuTyp, StrPrevLinkURL, StrPrevLinkName As String
        Try

            ObjTblOmMenuDetl = New DataSet
            ' The first argument joins the screen id, the user id and the current time of day. For
            ' example, screen "S05", user "U1" at 10:15:30.1234567 gives "S05U110:15:30.1234567".
            ' Because of the time part, the value differs on each call.
            ObjTblOmMenuDetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ObjTblOmMenuDetl.Tables.Count > 0 AndAlso ObjTblOmMenuDetl.Tables(0).Rows.Count > 0 Then
                With ObjTblOmMenuDetl.Tables(0).Rows(0)

                    ' The current hidden value is saved (in a variable reused under a link-name
                    ' name) so it can be restored after the URL is built. Without the restore, the
                    ' page would keep the other menu's ids, and session keys that are based on
                    ' screen id would point at a different screen.
                    StrPrevLinkName = HdnPageQryStrVal.Value
                    ' The four trimmed columns are joined with "|" in the order
                    ' MId|ScrId|MenuPath|AccessRights, for example "M10|S05|Home|RW". This matches
                    ' the positions read by the FnRetPageHdnVal calls in the next steps.
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLinkURL = FnChkDBNull(.Item("link"), "String").Trim
                    strLinkMnuTyp = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' For menu type "M" the link is used unchanged. Any other type appends ACR,
                    ' MID, SCR and MPT from positions 4, 1, 2 and 3. For example, link "X.aspx"
                    ' with hidden value "M10|S05|Home|RW" gives
                    ' "X.aspx?ACR=RW&MID=M10&SCR=S05&MPT=Home".
                    If strLinkMnuTyp = "M" Then
                        StrPrevLinkURL = strLinkURL
                    Else
                        StrPrevLinkURL = strLinkURL & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = StrPrevLinkName
                End With
                ' The string variable is reused to hold the script tag, with the URL placed inside
                ' single quotes. Page.RegisterStartupScript ignores a second registration under
                ' the same key within one request, so "UpMenu" is emitted at most once.
                StrPrevLinkName = "<SCRIPT language='javascript'>FnLinkUp('" & StrPrevLinkURL & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", StrPrevLinkName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' ProcBtnClose follows the same steps as ProcBtnUp but fetches its row through
    ''' FnGetTopMenuDetl and registers under the key "CloseMenu". Because the keys differ, both
    ''' scripts could be emitted in the same request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim ObjTblOmMenuDetl As DataSet
        Dim strLinkURL, strLinkName, strLinkMnuTyp, StrPrevLinkURL, StrPrevLinkName As String
        Try

            ObjTblOmMenuDetl = New DataSet
            ObjTblOmMenuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ObjTblOmMenuDetl.Tables.Count > 0 AndAlso ObjTblOmMenuDetl.Tables(0).Rows.Count > 0 Then
                With ObjTblOmMenuDetl.Tables(0).Rows(0)

                    StrPrevLinkName = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLinkURL = FnChkDBNull(.Item("link"), "String").Trim
                    strLinkMnuTyp = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If strLinkMnuTyp = "M" Then
                        StrPrevLinkURL = strLinkURL
                    Else
                        StrPrevLinkURL = strLinkURL & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = StrPrevLinkName
                End With
                StrPrevLinkName = "<SCRIPT language='javascript'>FnLinkUp('" & StrPrevLinkURL & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrPrevLinkName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Ent Collection"
    ''' <summary>
    ''' AsgnEntColintoStorage stores ColnEntVar in session under the screen id plus "EntColl"; for
    ''' screen "S05" the key is "S05EntColl". Keying by screen id keeps each screen's entity
    ''' variables apart within one session. Both branches leave the same value stored.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim strLocalEntStorageKey As String
        Try
            strLocalEntStorageKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strLocalEntStorageKey & "EntColl") Is Nothing Then
                Session.Add(strLocalEntStorageKey & "EntColl", ColnEntVar)
            Else
                Session(strLocalEntStorageKey & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub 'AsgnEntColintoStorage
#End Region

#Region "Get Ent Collection"
    ''' <summary>
    ''' GetEntColFrmStorage must see the same screen id in HdnPageQryStrVal that was used when
    ''' storing. When nothing is stored it rebuilds the collection through procInitEntVar but does
    ''' not save it; only AsgnEntColintoStorage writes it back to session.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim strLocalEntStorageKey As String

        Try
            strLocalEntStorageKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strLocalEntStorageKey & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(strLocalEntStorageKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub 'GetEntColFrmStorage
#End Region

#Region "Assign Dataset"
    ''' <summary>
    ''' AsgnDsfldsintoSession keeps dsFlds under the screen id plus "Dsflds", for example
    ''' "S05Dsflds", using the same per-screen keying as the entity collection.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim strLocalEntStorageKey As String
        Try
            strLocalEntStorageKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strLocalEntStorageKey & "Dsflds") Is Nothing Then
                Session.Add(strLocalEntStorageKey & "Dsflds", dsFlds)
            Else
                Session(strLocalEntStorageKey & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub 'AsgnDsfldsintoSession
#End Region

#Region "Get Dataset"
    ''' <summary>
    ''' GetDsfldsFrmSession has no fallback, unlike the entity collection. If the key is missing,
    ''' dsFlds keeps whatever value it already has, which may be Nothing. Code that reads
    ''' dsFlds.Tables afterwards, such as ProcPrintAction, then fails.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim strLocalEntStorageKey As String
        Try
            strLocalEntStorageKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strLocalEntStorageKey & "Dsflds") IsNot Nothing Then
                dsFlds = Session(strLocalEntStorageKey & "Dsflds")

            End If
        Catch
            Throw
        End Try
    End Sub 'GetDsfldsFrmSession

#End Region

#Region "Process Each Time Sessions"
    'Any additional Sessions to be read/Set can be added here.
    Private Sub ProcRefreshSessions()
        Try

            'Assign Language to page
            If Not IsNothing(Session("evUsrBrwLang")) Then
                ' The browser language wins whenever the session key exists at all, even if it
                ' holds an empty string. The branch default language is used only when that key is
                ' missing.
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Today's server date, with its time part at midnight, is converted to text for the
            ' status panel.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)


            ''Code Added for Recently Reporting SCRTYP 23-April-2014
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw

        End Try
    End Sub
#End Region

#Region " Assigning values to the Page-Hidden Fields "
    Private Sub ProcAsgnEntValues()
        Try

            ' Positions 1, 2 and 3 of the hidden value supply the menu id, screen id and menu
            ' path, in the same order ProcBtnUp writes them.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' VB's & treats a missing session value as an empty string, so a missing bank name
            ' gives text such as "-Main" instead of throwing.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            ' For user "U1" with job role "CLERK" the panel shows "U1[CLERK]".
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"


        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Save Mode"
    ''' <summary>
    ''' The action procedures below share one pattern. A result other than "-1" shows the message
    ''' page with the tool text and False. Only "-1" takes the success path, which reloads from the
    ''' dataset, records the tool action, sets the clear flags and shows a fixed message code.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnSaveValues()

            ' Only the value "-1" counts as success; any other result, including message text,
            ' takes the first branch.
            If blnFnRes <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                FnRetriveFromDs()

                ' The tool text is prepended with "#", newest first. For example, "Save" added to
                ' an existing "Approve" gives "Save#Approve", and the value grows with each
                ' successful action.
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ' These ViewState flags survive the postback. Save, approval, reject and confirm
                ' set them True, while the get modes set them False so a loaded record stays on
                ' screen.
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Get History Mode"
    ''' <summary>
    ''' ProcGetHistoryAction differs from ProcGetDraftAction only in passing False instead of True
    ''' as the first FnShowNonKeyFlds argument, and in moving focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnGetHistoryValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for 'Get Draft Mode "
    Private Sub ProcGetDraftAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnGetDraftValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for 'Get Unauthorised Mode "
    ''' <summary>
    ''' Besides loading the record, ProcGetUnauthorised passes False to the key and sub-key control
    ''' routines while leaving the buttons enabled. Focus then goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnGetUnauthorised()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)

                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")

            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Approval Action"
    ''' <summary>
    ''' Draft, approval, reject and confirm all call the same FnSaveValues. On success they differ
    ''' only in the code passed to FnShowMsgPage: "F", "AP", "R" and "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnSaveValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)

            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Reject Action"
    Private Sub ProcRejectAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnSaveValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Confirm Action"
    Private Sub ProcConfirmAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnSaveValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Execute Action"
    ''' <summary>
    ''' ProcExecuteAction does not reload from the dataset, change the toolbar history or set the
    ''' clear flags on success; it only marks HdnErrMsgTxt as "-1" and shows "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnExecuteValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)

            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Print Action"
    Private Sub ProcPrintAction()
        Dim blnFnRes As Object
        Dim ROW As DataRow

        Try

            blnFnRes = FnPrintValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Row 0 of TBLCONTROLDEF supplies the report URL. dsFlds must already be loaded
                ' with that table holding at least one row, otherwise this line throws and the
                ' Catch rethrows.
                ROW = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(ROW("URL"))
                ROW = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Procedure for Delete Action"
    Private Sub ProcDeleteAction()
        Dim blnFnRes As Object

        Try

            blnFnRes = FnDeleteValues()
            If blnFnRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' ProcDeleteAction reloads and records the tool action but does not set ClrKeyFlds
                ' or ClrNonKeyFlds. Those flags therefore keep whatever value ViewState carried
                ' from an earlier request.
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region


End Class
#End Region
