' Handles the toolbar actions, page-opening actions and child-menu building for the bank guarantee
' registration view page. Most toolbar procedures call a data function and compare its result with
' "-1". Any other result sends the current toolbar code to FnShowMsgPage with False and leaves the
' form unchanged. On "-1" the procedure refreshes controls from the dataset and prepends the
' toolbar code to HdnDynTlBrChange. It then sets the ViewState flags ClrKeyFlds and ClrNonKeyFlds,
' which ProcClearAction reads later to decide what to wipe. Client behaviour is delivered as
' startup scripts registered under fixed keys such as "focus", "OMTask" and "OpenReport".
Imports System.Data
Imports System.Web.UI
Imports System.Xml
Imports OM_INTACCTS

Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    'Description         : [BE_BANK_GUARANTEE_REGISTRATION] View Page

#Region "Procedures for Miscellaneous"

    ''' <summary>
    ''' Picks the language from the user's browser setting in session, falling back to the branch
    ''' default, then refreshes the header panels and reads the screen type from the query string.
    ''' Each Catch here and below only rethrows, so callers see the original exception unchanged.
    ''' </summary>
    Private Sub ProcRefreshSessions()

        Try
            'Getting the language from session

            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = CType(Session("evUsrBrwLang"), String)

            Else

                strlang = CType(Session("evBrDefLangId"), String)

            End If

            tdBusDt.InnerText = Session("evBusnsDt")

            ' Shows the server's current date, which can differ from the business date shown just
            ' above.
            sbDatePnl.InnerText = Now.Date

            FnRecModifyStatus(False)

            ' StrScrType is later passed as SCRTYP when ProcMainPgOpenAction redirects.
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' HdnPageQryStrVal holds several values read by position through FnRetPageHdnVal. Positions 1
    ''' to 3 fill the menu ID, screen ID and menu path here, and ProcMainPgOpenAction reads the same
    ''' positions plus position 4.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try

            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")


            LBLCmpName.Text = Session("evCmpName")

            tdPrdDesc.InnerText = Session("evPrdDesc")

            ' For example, user "U1" with job role "MAKER" shows as "U1[MAKER]".
            sbUsrPnl.InnerText = CType(Session("evUsrId") & "[" & Session("evJobRole") & "]", String)

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedures for ToolBar Action"
    ''' <summary>
    ''' Saves the record as a draft. On "-1" it marks both field groups for clearing, so the next
    ''' ProcClearAction empties key and non-key controls, and shows the completion message with code
    ''' "F".
    ''' </summary>
    Private Sub ProcDraftAction()

        Try

            Dim objres As Object

            objres = FnSaveValues()

            ' objres is untyped, so this is a late-bound comparison against the string "-1".
            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else


                FnRetriveFromDs()


                ' Prepends the current toolbar code, e.g. ToolTxt "F" and existing value "X" give
                ' "F#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = True

                ViewState("ClrNonKeyFlds") = True

                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("F", True)

            End If

        Catch
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Loads history values and keeps them on screen, so both clear flags are False. It then shows
    ''' non-key fields, enables buttons, focuses txtGetIt and builds the child menu for the current
    ''' toolbar code.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try

            Dim objres As Object

            objres = FnGetHistoryValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else


                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False

                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, True)

                FnEnableBtnCtls(True)

                SetFocus("txtGetIt")

                ' DoLdCMenu must be "Y" before ProcChildMenu runs.
                ViewState("DoLdCMenu") = "Y"

                ProcChildMenu(ToolTxt.Value.Trim)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads a saved draft for further editing. Unlike history it shows non-key fields editable,
    ''' and it neither moves focus nor loads the child menu.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try

            Dim objres As Object

            objres = FnGetDraftValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else

                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads unauthorised records for viewing. It locks key and sub-key controls while keeping the
    ''' toolbar buttons usable.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try

            Dim objres As Object

            objres = FnGetUnauthorised()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else

                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)

                SetFocus("txtGetIt")

                ViewState("DoLdCMenu") = "Y"

                ProcChildMenu(ToolTxt.Value.Trim)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ProcDraftAction, but it reports with code "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objres As Object

            objres = FnSaveValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else


                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = True

                ViewState("ClrNonKeyFlds") = True

                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("AP", True)

            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ProcDraftAction, but it reports with code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try

            Dim objres As Object

            objres = FnSaveValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else


                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = True

                ViewState("ClrNonKeyFlds") = True

                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("R", True)

            End If


        Catch
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as ProcDraftAction with code "CN". Here DoLdCMenu is set to "Y" before the dataset
    ''' is read back.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim objres As Object

            objres = FnSaveValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                ViewState("DoLdCMenu") = "Y"

                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ViewState("ClrKeyFlds") = True

                ViewState("ClrNonKeyFlds") = True

                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("CN", True)

            End If

        Catch
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Execution does not refresh controls or change the clear flags; on "-1" it only shows the "E"
    ''' message.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try

            Dim objres As Object

            objres = FnExecuteValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)


            Else
                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("E", True)

            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' On "-1" it opens the report whose URL is in the first row of TBLCONTROLDEF, so that table
    ''' must hold at least one row.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try

            Dim objres As Object

            objres = FnPrintValues()

            If objres <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                ProcGenerateRpt(dr("URL"))

                dr = Nothing


                FnFocusToFirstCtl()

            End If


        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletion leaves ClrKeyFlds and ClrNonKeyFlds as the previous action set them.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try

            Dim objres As Object

            objres = FnDeleteValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                HdnErrMsgTxt.Value = "-1"

                FnShowMsgPage("D", True)

            End If


        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets the page to its empty state. It blanks the status-bar fields and their stored column
    ''' values, hides the child menu and marks both groups for clearing.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try

            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            ViewState("DoLdCMenu") = "N"

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            'Clearing Action At the Parent Level
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            'Clearing the OMTask Flag
            ViewState("OMTaskGroup") = Nothing
            'change the task name to blank

            FnChangeColValues("evTaskName", "", False)

            ' Controls, dataset and key controls are cleared after all flags are reset, and
            ' non-key fields are then hidden.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Clears only the field groups flagged by the last action. A flag never set in ViewState
    ''' compares as False, so nothing is cleared for it.
    ''' </summary>
    Private Sub ProcClearAction()
        Try

            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first control only if no "focus" script is registered yet in
                ' this request. This keeps a focus set earlier, e.g. by SetFocus, from being
                ' replaced.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If

            End If
            ' The dataset is cleared whatever the flags say.
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads a record for editing with both field groups kept and non-key fields shown editable.
    ''' </summary>
    Private Sub ProcEditAction()
        Try

            Dim objres As Object


            objres = FnRetValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else

                FnRetriveFromDs()

                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    ' A modified record inserts "D|Y:" after the separator, e.g. ToolTxt "M" and
                    ' existing "X" give "M#D|Y:X".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value

                Else

                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

                ' HDNDisableAll "Y" re-disables the controls after the buttons are enabled, which
                ' turns the edit into a read-only view.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If

                ViewState("DoLdCMenu") = "Y"

                ProcChildMenu(ToolTxt.Value.Trim)
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prepares a new entry. It returns at once on any result other than "-1" and clears non-key
    ''' controls before reading the dataset back.
    ''' </summary>
    Private Sub ProcAddAction()

        Try

            Dim objres As Object

            objres = FnRetValues()

            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub

            End If

            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If

            FnClearCtls()

            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            ' Keys are kept and non-key fields marked for clearing, so a later ProcClearAction
            ' wipes only the entered details.
            ViewState("ClrKeyFlds") = False

            ViewState("ClrNonKeyFlds") = True

            FnShowNonKeyFlds(True, True)

            FnEnableBtnCtls(True)


            ViewState("DoLdCMenu") = "Y"

            ProcChildMenu(ToolTxt.Value.Trim)

        Catch
            Throw
        End Try

    End Sub
#End Region

#Region "Procs to Open a Page from Menu"
    ''' <summary>
    ''' Opens the selected screen. It first checks FnRetValues, then stores entity columns and
    ''' dataset fields, then redirects with the menu values from HdnPageQryStrVal.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try

            Dim objres As Object

            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            objres = FnRetValues()

            ' On failure DoLdCMenu is set to "N" so no child menu is loaded.
            If objres <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub

            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"

            If IsChildPage = True Then
                ' For example, page "P.aspx", ACR "A", MID "M1", SCR "S1", MPT "Path" and SCRTYP
                ' "T" give "P.aspx?ACR=A&MID=M1&SCR=S1&MPT=Path&SCRTYP=T", with "&CHILD=YES" added
                ' for a child page. Passing False keeps the request running instead of ending the
                ' response at once.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrID & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrID & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Shows the record read-only under toolbar code "V". ToolTxt is set first so that
    ''' HdnDynTlBrChange gets "V", and all entry controls are disabled while buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try

            ToolTxt.Value = "V"

            FnChangeToPreTBAction()

            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value


            ViewState("ClrKeyFlds") = False

            ViewState("ClrNonKeyFlds") = False


            FnShowNonKeyFlds(True, False)

            FnEnableCtls(False)
            FnEnableSubCtls(False)

            FnEnableBtnCtls(True)


            SetFocus("txtGetIt")

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the toolbar type from ViewState "ScrType" when present. Otherwise it uses "Y" if the
    ''' page has a child page and "N" if not. For example, a child-bearing page registers
    ''' objTB.Build('Y') and objTB.fnChangeTBBtn('Y').
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try

            Dim StrToolTipStr As String
            Dim StrPTBtn As String


            If ViewState("ScrType") <> Nothing Then

                StrPTBtn = CType(ViewState("ScrType"), String)
            Else
                If blnHasChildPage = True Then
                    StrPTBtn = "Y"
                Else
                    StrPTBtn = "N"
                End If


            End If

            ' The same trimmed value is kept in HdnScrType for later postbacks.
            HdnScrType.Value = Trim(StrPTBtn)

            StrToolTipStr = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrPTBtn) & "');objTB.fnChangeTBBtn('" & Trim(StrPTBtn) & "');</SCRIPT>"

            RegisterStartupScript("ChangeToPreTBAction", StrToolTipStr)

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Registers the focus script under the key "focus". A second call in the same request has no
    ''' effect, because only the first script per key is kept. The script skips disabled elements.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            strFocusScript = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"

            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "OM Procs"
    ''' <summary>
    ''' The task group text is emitted as a raw script body. Using separate keys lets a page-builder
    ''' task and a normal task both be registered in one response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)

        'Procedure to register the OM task group as script block. This should be called before loading treemenu procedure.
        'This should be called from every procedure that calls Assignxmlcaption and changecontrolproperty procedure.
        Try

            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"

            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Blanks the control attributes in every TBLOMTASK row but keeps the rows themselves.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)

        'Procedure to clear the OMTask dataset after assigning the task flags to the page controls.
        Try

            For inti As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(inti)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next


        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Copies captions from DView into the XML caption nodes. Each control name has the position-1
    ''' value plus one separator character stripped before lookup.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        'Procedure to assign the field caption from XMl to UI control
        Try

            Dim strXPath As String
            Dim itxmlList As System.Xml.XmlNodeList
            Dim itxmlNode As System.Xml.XmlNode
            Dim StrFldNam As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)


            For inti As Integer = 0 To DView.Count - 1

                'Assign Column Caption
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(inti).Item("Name"), StrFldNam.Length + 2) & "']/PageCtlName"

                itxmlNode = xmlDoc.SelectSingleNode(strXPath)

                ' Names with no matching PageCtlName node are skipped, and only the first
                ' PageCtlCaption sibling is overwritten.
                If Not IsNothing(itxmlNode) Then

                    itxmlList = itxmlNode.ParentNode.SelectNodes("PageCtlCaption")

                    If itxmlList.Count > 0 Then
                        itxmlList.Item(0).InnerText = DView.Item(inti).Item("Value")
                    End If

                End If

            Next

        Catch
            Throw
        End Try

    End Sub

#End Region

#Region "Sub procedure for Child Menu"
    ''' <summary>
    ''' Builds the child menu XML for the toolbar code and binds it to Xml2. The menu ID comes from
    ''' the MID query value, or from hidden position 1 when MID is empty.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try

            Dim dtsmnu As New DataSet
            Dim StrMenuId As String
            Dim ColReln As DataRelation
            Dim inti As Integer
            Dim StrMnuItNms As String
            Dim xmldoc As New XmlDocument

            If Request.QueryString("MID") <> "" Then
                StrMenuId = Request.QueryString("MID")
            Else
                StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins user, screen ID, formatted date, two spaces and time of day
            ' into one string.
            dtsmnu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMenuId, Session("evJobRole"))
            dtsmnu.DataSetName = "menubars"

            If dtsmnu.Tables.Count > 0 Then
                dtsmnu.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu to show, so the control is
                ' hidden.
                If dtsmnu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If dtsmnu.Tables.Count > 1 Then
                ' An empty second table also hides the menu.
                If dtsmnu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dtsmnu.Tables(1).TableName = "items" 'Setting the table Name
                ' Relations are created with constraints, so parent key values must be unique or
                ' adding the relation throws. Nested relations make GetXml write child rows inside
                ' their parent rows.
                ColReln = New DataRelation("items", dtsmnu.Tables(0).Columns(0), dtsmnu.Tables(1).Columns(0), True)
                dtsmnu.Relations.Add(ColReln)
                ColReln.Nested = True
            End If

            ' The loop renames table 1 to "items1", replacing the name set above, and links each
            ' table's second column to the next table's first column.
            For inti = 1 To dtsmnu.Tables.Count - 1
                dtsmnu.Tables(inti).TableName = "items" & inti
                If inti + 1 <= dtsmnu.Tables.Count - 1 Then

                    ColReln = New DataRelation("items" & inti, dtsmnu.Tables(inti).Columns(1), dtsmnu.Tables(inti + 1).Columns(0), True)
                    dtsmnu.Relations.Add(ColReln)
                    ColReln.Nested = True
                End If

            Next
            StrMnuItNms = dtsmnu.GetXml

            If dtsmnu.Tables.Count > 1 Then
                For inti = 1 To dtsmnu.Tables.Count - 1
                    ' Numbered tags are unified, e.g. "<items2>" becomes "<items>", so every menu
                    ' level appears as an items element.
                    StrMnuItNms = Replace(StrMnuItNms, "<items" & inti & ">", "<items>")
                    StrMnuItNms = Replace(StrMnuItNms, "</items" & inti & ">", "</items>")
                Next
            End If


            ' The XML is loaded only when at least one table came back.
            If dtsmnu.Tables.Count > 0 Then
                xmldoc.LoadXml(StrMnuItNms)
                Xml2.Document = xmldoc
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the report URL in a popup window named "OpenReport" with a fixed 450 by 400 size.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so the path survives inside a JavaScript string, e.g.
            ' "C:\R\a.rpt" becomes "C:\\R\\a.rpt".
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrRptScript As String = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrRptScript)

        Catch
            Throw
        End Try
    End Sub

End Class
