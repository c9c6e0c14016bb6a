' Runs the page's toolbar actions (draft, approve, reject, confirm, delete, execute, print, edit,
' add, cancel, clear, move to main) and its page-open actions, then resets the screen to match.
' Most action routines call a page-level function and treat the string "-1" as success; any other
' result shows a message page keyed by the current ToolTxt action code. On success they reload
' controls with FnRetriveFromDs, prepend the action code to HdnDynTlBrChange, and set the
' ViewState flags ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction later reads to decide what
' to wipe. Browser-side effects such as toolbar rebuild, focus, the task script and the report
' window are sent as startup scripts under fixed keys.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Web
#End Region

Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

#Region "Variable Declaration"
#End Region

#Region "Initialisation"
    ''' <summary>
    ''' Chooses the language from the user's browser language in session and falls back to the
    ''' branch default when that is missing. It fills the business-date and today's-date panels,
    ''' resets the record-modified status, and keeps SCRTYP in StrScrType so ProcMainPgOpenAction
    ''' can pass it on in its redirect.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            '============================================================
            'Purpose : This Procedure used to Get and Set the Language 
            'and Date Referesh Property 
            '================================================================           
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = (Session("evBusnsDt"))
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' HdnPageQryStrVal packs several values read by position through FnRetPageHdnVal. Positions 1
    ''' to 3 are the menu id, screen id and menu path shown here; position 4 is used only by
    ''' ProcMainPgOpenAction.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            '===========================================================================================
            'Purpose : This Procedure used to Assign the Values that, retrieved from Entity Collection 
            'to the Controls
            '===========================================================================================            
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' Bank and branch are joined with a hyphen, and the user panel reads as user id
            ' followed by the job role in brackets.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "Action Down Ctls Region"
    ''' <summary>
    ''' Saves with FnSaveValues. On success it sets both clear flags so the next ProcClearAction
    ''' wipes key and non-key fields, then shows the "F" success message. On failure the entered
    ''' values are left in place and the message page reports the current action.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Save and Cancel the Values held in Entity Class into Database 
            '====================================================================================================
            'Call Page Level Save
            objValue = FnSaveValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Prepends the action code and "#" to the toolbar-change string, so ToolTxt "A" on
                ' an existing value "X" gives "A#X". Every successful action here keeps adding to
                ' the front.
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
    ''' Loads history values and keeps them on screen by setting both clear flags to False. It
    ''' enables buttons, asks for focus on txtGetIt, and builds the child menu for the current
    ''' action.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Load the Saved Values from Database to Entity Class 
            '====================================================================================================
            objValue = FnGetHistoryValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ' ProcChildMenu hides Xml2 itself when the service returns no usable menu, so no
                ' check is needed here.
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcGetHistoryAction, but it passes True as the first FnShowNonKeyFlds
    ''' argument. It also requests no focus and builds no child menu.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objValue As Object
            objValue = FnGetDraftValues()
            If objValue <> "-1" Then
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
    ''' Loads unauthorised values and then locks key and sub-key controls while keeping buttons
    ''' enabled. This way the record can be acted on but its identifying fields cannot be changed.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Load the Saved Values from Database to Entity Class 
            '====================================================================================================
            objValue = FnGetUnauthorised()
            If objValue <> "-1" Then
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
    ''' Uses the same save, reload and clear sequence as ProcDraftAction, differing only in the "AP"
    ''' message code.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Save and Cancel the Values held in Entity Class into Database 
            '====================================================================================================
            'Call Page Level Save
            objValue = FnSaveValues()
            If objValue <> "-1" Then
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
    ''' Uses the same save, reload and clear sequence as ProcDraftAction, with the "R" message code.
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Save and Cancel the Values held in Entity Class into Database 
            '====================================================================================================
            'Call Page Level Save
            objValue = FnSaveValues()
            If objValue <> "-1" Then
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
    ''' Uses the save sequence of ProcDraftAction with the "CN" message code. It differs only in
    ''' also setting DoLdCMenu to "Y" before reloading, without building the child menu here.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim objValue As Object
            '================================================================================================
            'Purpose : This Function used to Save and Cancel the Values held in Entity Class into Database 
            '====================================================================================================
            'Call Page Level Save
            objValue = FnSaveValues()
            If objValue <> "-1" Then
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
    ''' Runs FnExecuteValues without reloading controls or touching the clear flags. Whatever flags
    ''' the previous action left still govern the next clear.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objValue As Object
            objValue = FnExecuteValues()
            If objValue <> "-1" Then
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
    ''' On success it opens a report whose address comes from the URL column of TBLCONTROLDEF's
    ''' first row. That table must hold at least one row, or Rows(0) throws and the Catch rethrows
    ''' it.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            'Purpose :This Function used to Generate the Report or MIS Information
            Dim objValue As Object
            objValue = FnPrintValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim DR As DataRow
                DR = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(DR("URL"))
                DR = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reloads and shows the "D" message but leaves the clear flags as the previous action set
    ''' them.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            'Purpose: This Function used To Delete 
            Dim objValue As Object
            objValue = FnDeleteValues()
            If objValue <> "-1" Then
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
    ''' Resets the page fully. It blanks the status-bar texts and their matching column values,
    ''' hides the child menu, sets both clear flags, and drops the focus target, the task group and
    ''' the parent toolbar session entry. It then clears controls, the dataset and key controls, and
    ''' hides non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            'Call Page Clear Fn
            If Not IsChildPage Then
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
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing 'Parent Screen Common TB will Enable After Cancel Child
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears only what the last action flagged. An unset flag (Nothing) compares as False, so
    ''' nothing is cleared for it. The dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            '================================================================================================
            'Purpose : This Function used to Clear the Values held in Entity Class and Reset the Server Controls 
            '====================================================================================================
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' SetFocus registers under the key "focus", so a focus already requested earlier
                ' in this request wins over the default first-control focus.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record for editing. When evRecModifiedStatus is "Y", it inserts the marker "D|Y:"
    ''' after the "#", so ToolTxt "M" over "X" gives "M#D|Y:X".
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim objValue As Object
            objValue = FnRetValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' The form is enabled first and only then disabled when HDNDisableAll is "Y", so that
            ' flag always has the final say over editability.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
            ViewState("DoLdCMenu") = "Y"
            ProcChildMenu(ToolTxt.Value.Trim)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears non-key controls before reloading, then flags only non-key fields for later clearing.
    ''' A following ProcClearAction therefore keeps the key values the user entered.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim objValue As Object
            objValue = FnRetValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    ''' <summary>
    ''' Saves the entity collection and dsFlds into storage and session, then redirects to
    ''' StrOpenPageName with the menu access code, menu id, screen code, menu path and screen type.
    ''' CHILD=YES is added for a child page.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            'Purpose: This Procedure used to Save Values when ever ACTION TB MoveToMain
            Dim strMnId As String
            Dim StrScrCd As String
            Dim StrMnPth As String
            Dim objValue As Object
            strMnId = (FnRetPageHdnVal(HdnPageQryStrVal.Value, 1))
            StrScrCd = (FnRetPageHdnVal(HdnPageQryStrVal.Value, 2))
            StrMnPth = (FnRetPageHdnVal(HdnPageQryStrVal.Value, 3))
            Dim strMnAcCd As String = (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4))
            objValue = FnRetValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' On failure DoLdCMenu is set to "N" so no child menu is requested for this
                ' response.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Passing False to Redirect does not end the response at once, so the rest of the
                ' page lifecycle still runs after this call.
                Response.Redirect(StrOpenPageName & "?ACR=" & strMnAcCd & "&MID=" & strMnId & "&SCR=" & StrScrCd & "&MPT=" & StrMnPth & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strMnAcCd & "&MID=" & strMnId & "&SCR=" & StrScrCd & "&MPT=" & StrMnPth & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Page Open Down Ctls Region"
    ''' <summary>
    ''' Opens the record read-only by forcing action "V". It restores the previous toolbar, reloads
    ''' values, and disables all editable controls while keeping buttons usable.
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
    ''' Chooses the screen type in this order: the ViewState ScrType, then "Y" when the page has a
    ''' child page, then "N". An empty ScrType string compares equal to Nothing, so it falls through
    ''' to the other two cases. The result goes into HdnScrType and is passed to the client
    ''' toolbar's Build and fnChangeTBBtn.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        '----------------------------------------------------------------------------------------------------
        'Purpose: This Function used to change the Common Tool bar Action Button to Previous Action Button
        '          and pass the parameter whether child screen has pop-up or sequence task
        '-----------------------------------------------------------------------------------------------------
        Try
            Dim strScript As String
            Dim strCurScrType As String
            If ViewState("ScrType") <> Nothing Then
                strCurScrType = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                strCurScrType = "Y"
            Else
                strCurScrType = "N"
            End If
            HdnScrType.Value = Trim(strCurScrType)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strCurScrType) & "');objTB.fnChangeTBBtn('" & Trim(strCurScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Only the first script registered under a key is kept, so the first SetFocus call in a
    ''' request decides the focus. The client script focuses the element only when it is not
    ''' disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' strTaskGroup is emitted as raw script. The two keys let a default task script and a normal
    ''' task script both be sent in one response, because each key is kept only once.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        'Purpose : This Function used to Start Execure State Machine
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Blanks seven state columns in every TBLOMTASK row but keeps the rows themselves. The
    ''' parameter hides the page-level dsFlds inside this routine.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            '================================================================================================
            'Purpose : This Function used to Clear the Values existed in Dataset before Postback
            '====================================================================================================
            Dim i As Integer
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(i)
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
    ''' Copies captions from the view into the DETAIL/Table nodes of xmlDoc, changing the document
    ''' in place.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim ctlsname As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            '================================================================================================
            'Purpose : This Procedure used to Assign the Title to the Controls
            '====================================================================================================
            Dim intDvwCnt As Integer
            Dim xmlNodes As XmlNodeList
            Dim xmlNode As XmlNode
            Dim xmlPath As String
            For intDvwCnt = 0 To DView.Count - 1
                ' Strips the menu id and one separator character from the control name. With menu
                ' id "M01" (length 3) and Name "M01_txtAmt", Mid starts at position 5 and gives
                ' "txtAmt".
                xmlPath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intDvwCnt)("Name"), ctlsname.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(xmlPath)
                ' Controls with no matching node, or nodes without a PageCtlCaption, are skipped.
                If Not IsNothing(xmlNode) Then
                    xmlNodes = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodes.Count > 0 Then
                        xmlNodes.Item(0).InnerText = DView.Item(intDvwCnt)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Builds the nested child-menu XML shown in Xml2. The MID query-string value is preferred over
    ''' hidden-field position 1.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim drel As DataRelation
            Dim dstemp As New DataSet
            Dim i, j As Integer
            Dim str, strMnId As String
            Dim xmlDoc As New XmlDocument
            If Request.QueryString("MID") <> "" Then
                strMnId = Request.QueryString("MID")
            Else
                strMnId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument combines the user id, screen id, formatted date, two spaces and
            ' the current time of day.
            dstemp = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strMnId, Session("evJobRole"))
            dstemp.DataSetName = "menubars"
            If dstemp.Tables.Count > 0 Then
                dstemp.Tables(0).TableName = "menus"
                ' A first column named "Exit" signals that no menu applies, so the menu is hidden.
                If dstemp.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If dstemp.Tables.Count > 1 Then
                If dstemp.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dstemp.Tables(1).TableName = "items"
                ' Links menus to the first item table on their first columns. Nested relations
                ' make GetXml write child rows inside their parent elements.
                drel = New DataRelation("items", dstemp.Tables(0).Columns(0), dstemp.Tables(1).Columns(0), True)
                dstemp.Relations.Add(drel)
                drel.Nested = True
            End If
            For i = 1 To dstemp.Tables.Count - 1
                ' The first item table, just named "items", is renamed "items1" here. Each level i
                ' then links its second column to the first column of level i+1.
                dstemp.Tables(i).TableName = "items" & i
                If i + 1 <= dstemp.Tables.Count - 1 Then
                    drel = New DataRelation("items" & i, dstemp.Tables(i).Columns(1), dstemp.Tables(i + 1).Columns(0), True)
                    dstemp.Relations.Add(drel)
                    drel.Nested = True
                End If
            Next
            ' GetXml now gives menus, items1, items2 and so on as element names. The replacements
            ' fold every level into "items", so three tables produce menus containing items
            ' containing items.
            str = dstemp.GetXml()
            If dstemp.Tables.Count > 1 Then
                For i = 1 To dstemp.Tables.Count - 1
                    str = Replace(str, "<items" & i & ">", "<items>")
                    str = Replace(str, "</items" & i & ">", "</items>")
                Next
            End If
            ' With no tables returned, nothing is loaded and Xml2 keeps its earlier visibility.
            If dstemp.Tables.Count > 0 Then
                xmlDoc.LoadXml(str)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strScript As String

            ' Backslashes are doubled so the path survives inside the single-quoted script string,
            ' turning "a\b" into "a\\b".
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
