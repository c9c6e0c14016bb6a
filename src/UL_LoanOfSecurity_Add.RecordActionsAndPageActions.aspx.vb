' Handles the page's toolbar record actions, such as draft, approve, reject, confirm, edit, add,
' delete, print and cancel, and registers the client scripts for the toolbar, focus, task groups,
' child menu and report window. Most action handlers call a retrieval or save routine and treat a
' return of "-1" as success; any other value shows the message page with the current tool code. On
' success they reload the controls from the field dataset dsFlds, put the tool code in front of
' HdnDynTlBrChange, and set the ViewState flags ClrKeyFlds and ClrNonKeyFlds. ProcClearAction
' later reads those flags to decide which fields to clear. The field dataset is kept in Session
' under a key built from the screen segment of HdnPageQryStrVal, so it lasts across postbacks.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Math


Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Stores dsFlds in Session under the screen segment (segment 2 of HdnPageQryStrVal) plus
    ''' "Dsflds", so each screen has its own slot. For example, segment "ABC" gives the key
    ''' "ABCDsflds". Both branches leave the current dataset reference under that key.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrModRefSesNm As String
            StrModRefSesNm = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            If Session(StrModRefSesNm & "Dsflds") Is Nothing Then
                Session.Add(StrModRefSesNm & "Dsflds", dsFlds)
            Else
                Session(StrModRefSesNm & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            ' Throw without an argument rethrows the original exception with its stack trace.
            ' Every handler in this class follows this pattern.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads back the dataset that AsgnDsfldsintoSession stored. If the key is absent, dsFlds keeps
    ''' whatever value it already had.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrModRefSesNm As String
            StrModRefSesNm = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            If Session(StrModRefSesNm & "Dsflds") IsNot Nothing Then
                dsFlds = CType(Session(StrModRefSesNm & "Dsflds"), DataSet)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''''''''' Process Refresh Sessions  ' START '
    Private Sub ProcRefreshSessions()
        ' Uses the user's browser language when the session has one, otherwise the branch default
        ' language.
        Try
            If IsNothing(Session("evUsrBrwLang")) = False Then
                strlang = CType(Session("evUsrBrwLang"), String)
            Else
                strlang = CType(Session("evBrDefLangId"), String)
            End If
            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            ' The status panel shows the server's current date, while tdBusDt shows the business
            ' date from the session.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Refresh Sessions  ' END '

    ''''''''''''''''''''''''''' Process Assign Entity Values ' START '
    Private Sub ProcAsgnEntValues()
        ' Segments 1 to 3 of HdnPageQryStrVal supply the menu id, the screen id and the menu path
        ' text.
        Try
            Me.HdnMenuID.Value = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Me.HdnScreenID.Value = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = CType(Session("evBnkName") & "-" & Session("evBrName"), String)
            LBLCmpName.Text = CType(Session("evCmpName"), String)
            tdPrdDesc.InnerText = CType(Session("evPrdDesc"), String)
            sbUsrPnl.InnerText = CType(Session("evUsrId") & "[" & Session("evJobRole") & "]", String)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Assign Entity Values ' END '

    ''''''''''''''''''''''''''' Process Draft Action '  START  '
    Private Sub ProcDraftAction()
        ' Saves the record as a draft. On success the fields are reloaded and both clear flags are
        ' set to True, so the next ProcClearAction empties key and non-key fields. HdnErrMsgTxt is
        ' set to "-1" before the "F" message is shown.
        Try
            Dim objeval As Object
            objeval = FnSaveValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' Puts the tool code in front of the existing value. For example, tool code "S"
                ' and existing value "X" give "S#X".
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Draft Action '  END  '

    ''''''''''''''''''''''''''' Process GetHistory Action '  START  '
    Private Sub ProcGetHistoryAction()
        ' Loads history values into the page. Both clear flags are False, so the loaded values
        ' survive a later clear. Unlike ProcGetDraftAction, this passes False as the first
        ' argument of FnShowNonKeyFlds.
        Try
            Dim objeval As Object
            objeval = FnGetHistoryValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process GetHistory Action '  END  '

    ''''''''''''''''''''''''''' Process GetDraft Action '  START  '
    Private Sub ProcGetDraftAction()
        ' Loads a saved draft and keeps the fields after a later clear, with non-key fields shown
        ' through FnShowNonKeyFlds(True, True).
        Try
            Dim objeval As Object
            objeval = FnGetDraftValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process GetDraft Action '  END  '

    ''''''''''''''''''''''''''' Process GetUnauthorised Action '  START  '
    Private Sub ProcGetUnauthorised()
        ' Loads an unauthorised record. Key and sub-key controls are then disabled, so only the
        ' buttons stay usable.
        Try
            Dim objeval As Object
            objeval = FnGetUnauthorised()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process GetUnauthorised Action '  END  '

    ''''''''''''''''''''''''''' Process Approval Action '  START  '
    Private Sub ProcApprovalAction()
        ' Approval, reject and confirm share the draft handler's shape. Each saves through
        ' FnSaveValues and, on success, sets both clear flags and HdnErrMsgTxt "-1". They differ
        ' only in the message code passed to FnShowMsgPage ("AP" here).
        Try
            Dim objeval As Object
            objeval = FnSaveValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Approval Action '  END  '

    ''''''''''''''''''''''''''' Process Reject Action '  START  '
    Private Sub ProcRejectAction()
        ' Same flow as approval, but shows the "R" message on success.
        Try
            Dim objeval As Object
            objeval = FnSaveValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Reject Action '  END  '

    ''''''''''''''''''''''''''' Process Confirm Action '  START  '
    Private Sub ProcConfirmAction()
        ' Same flow as approval, but shows the "CN" message on success.
        Try
            Dim objeval As Object
            objeval = FnSaveValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Confirm Action '  END  '

    ''''''''''''''''''''''''''' Process Execute Action '  START  '
    Private Sub ProcExecuteAction()
        ' Unlike the save handlers, success here neither reloads from the dataset nor changes the
        ' clear flags or the toolbar prefix.
        Try
            Dim objeval As Object
            objeval = FnExecuteValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Execute Action '  END  '

    ''''''''''''''''''''''''''' Process Print Action '  START  '
    Private Sub ProcPrintAction()
        ' On success, the report URL comes from the first row of TBLCONTROLDEF. If that table has
        ' no rows, Rows(0) throws and the exception is rethrown.
        Try
            Dim objeval As Object
            objeval = FnPrintValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                Dim drODR As DataRow
                drODR = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drODR("URL"))
                drODR = Nothing
                FnFocusToFirstCtl()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Print Action '  END  '

    ''''''''''''''''''''''''''' Process Delete Action '  START  '
    Private Sub ProcDeleteAction()
        ' Delete does not set the clear flags, so ProcClearAction uses whatever values the
        ' previous action left in ViewState.
        Try
            Dim objeval As Object
            objeval = FnDeleteValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Delete Action '  END  '

    ''''''''''''''''''''''''''' Process Cancel Action '  START  '
    Private Sub ProcCancelAction()
        ' Resets the page to its empty state. The status bar texts and their matching entity
        ' columns are blanked, the child menu is hidden, and both clear flags are set. The stored
        ' focus target, task group and this screen's parent toolbar action in Session are removed.
        ' Parent-form controls are cleared only when this is not a child page.
        Try
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            Me.Xml2.Visible = False
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The key is the screen segment plus "PrntTlBarAXN", the same screen-specific pattern
            ' used for Dsflds.
            Session(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            ' Clears the controls, the dataset and the key controls, and only then hides the
            ' non-key fields.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''''' Process Cancel Action '  END  '

    ''''''''''''''''''''''''' Process Clear '  START  '
    Private Sub ProcClearAction()
        ' Uses the flags set by the action handlers. An unset flag is Nothing, which compares as
        ' False here, so that group is not cleared.
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Me.IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus goes to the first key control only if no "focus" script is registered yet,
                ' so a target already chosen through SetFocus in this request takes precedence.
                If Me.IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Me.IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If Me.IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the flags say.
            FnClearDataset()
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''' Process Clear '  END  '

    ''''''''''''''''''''''''' Process Edit '  START  '
    Private Sub ProcEditAction()
        ' Loads the record for editing. When evRecModifiedStatus is "Y", "D|Y:" is inserted after
        ' the tool code; for example "M" with "X" gives "M#D|Y:X". When HDNDisableAll is "Y",
        ' every control and sub-control is then disabled while the buttons stay enabled.
        Try
            Dim objeval As Object
            objeval = FnRetValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#D|Y:" & Me.HdnDynTlBrChange.Value
                Else
                    Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                If Me.HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''' Process Edit '  END  '

    ''''''''''''''''''''''''' Process Add '  START  '
    Private Sub ProcAddAction()
        ' Clears the non-key controls before reloading, so only values from the dataset appear.
        ' The flags keep the key fields and clear the non-key fields on the next clear.
        Try
            Dim objeval As Object
            objeval = FnRetValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
            Else
                If Me.IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''' Process Add '  END  '

    ''''''''''''''''''''''''' Process Open '  START  '
    Private Sub ProcMainPgOpenAction()
        ' Opening the main page reads the screen's field definitions. On failure it shows the
        ' message page and sets DoLdCMenu to "N". On success it stores the entity columns and
        ' dsFlds for later requests, sets DoLdCMenu to "Y", and switches to view mode.
        Try
            Dim StrMenuIdVal As String
            Dim objeval As Object
            StrMenuIdVal = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Dim strScreenId As String
            strScreenId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            Dim StrSMenuName As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            Dim StrModPath As String
            StrModPath = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)

            objeval = FnRetValues()
            If objeval <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim(), False)
                Me.ViewState("DoLdCMenu") = "N"
            Else
                AsgnEntColintoStorage()
                ' Must run before later postbacks call GetDsfldsFrmSession, or they find no
                ' dataset for this screen.
                AsgnDsfldsintoSession()

                Me.ViewState("DoLdCMenu") = "Y"

                ProcViewPgOpenAction()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces the tool code to "V" before the toolbar script and the prefix are built, so
    ''' HdnDynTlBrChange starts with "V#". Controls and sub-controls are disabled; only the buttons
    ''' stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            Me.ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The screen type is taken from ViewState ScrType when set, otherwise "Y" for a page with a
    ''' child page, otherwise "N". An empty ScrType compares equal to Nothing here and falls through
    ''' as well. The value goes into HdnScrType and into a startup script that calls objTB.Build and
    ''' objTB.fnChangeTBBtn with it.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim ChangeToPreTBAction As String
            Dim ScrtTyp As String
            If Me.ViewState("ScrType") <> Nothing Then
                ScrtTyp = CStr(Me.ViewState("ScrType"))
            ElseIf blnHasChildPage = True Then
                ScrtTyp = "Y"
            Else
                ScrtTyp = "N"
            End If
            HdnScrType.Value = Trim(ScrtTyp)
            ChangeToPreTBAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(ScrtTyp) & "');objTB.fnChangeTBBtn('" & Trim(ScrtTyp) & "');</SCRIPT>"
            Me.RegisterStartupScript("ChangeToPreTBAction", ChangeToPreTBAction)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Registers a script that focuses the named element only if it is not disabled. Registration
    ''' uses the key "focus", and a second registration under the same key in one request is
    ''' ignored, so the first focus request wins.
    ''' </summary>
    Private Sub SetFocus(ctrl As String)
        Try
            Dim StrSetFocus As String
            StrSetFocus = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", StrSetFocus)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the given script text in a script block. Separate keys let a task group called with
    ''' IsFromPB and one called without it both be emitted in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(strTaskGroup As String, Optional IsFromPB As Boolean = False)
        Try
            Dim ChangeToPreTBAction As String
            ChangeToPreTBAction = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", ChangeToPreTBAction)
            Else
                RegisterStartupScript("DefaultOMTask", ChangeToPreTBAction)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control columns in every row of TBLOMTASK. The rows themselves stay in the
    ''' table.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intCount As Integer
            Dim drOMTASK As DataRow
            For intCount = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drOMTASK = dsFlds.Tables("TBLOMTASK").Rows(intCount)
                drOMTASK("CTLID") = ""
                drOMTASK("ENABLE") = ""
                drOMTASK("VISIBLE") = ""
                drOMTASK("READONLY") = ""
                drOMTASK("ROWHIDE") = ""
                drOMTASK("CLEARCTL") = ""
                drOMTASK("FOCUSTOCTRL") = ""
                drOMTASK = Nothing
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies caption overrides from the view into the page XML. Each Name carries the menu id plus
    ''' one separator character in front, and Mid strips them. For example, menu id "M01" (length 3)
    ''' and name "M01_txtAmt" start at position 5, giving "txtAmt". The first PageCtlCaption next to
    ''' the matching PageCtlName gets the row's Value; names with no match are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As System.Data.DataView)
        Try
            Dim intCount As Integer
            Dim MainCapNode As System.Xml.XmlNodeList
            Dim MainCaption As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim CaptionQuery As String
            Dim CaptionNode As System.Xml.XmlNode
            For intCount = 0 To DView.Count - 1
                CaptionQuery = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView.Item(intCount)("Name")), MainCaption.Length + 2) & "']/PageCtlName"
                CaptionNode = xmlDoc.SelectSingleNode(CaptionQuery)
                If IsNothing(CaptionNode) = False Then
                    MainCapNode = CaptionNode.ParentNode.SelectNodes("PageCtlCaption")
                    If MainCapNode.Count > 0 Then
                        MainCapNode(0).InnerText = CStr(DView.Item(intCount)("Value"))
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the child menu as nested XML for Xml2. The menu id comes from the MID query value, or
    ''' else from segment 1.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DsXML As New DataSet
            Dim DrMenu As DataRelation
            Dim i As Integer, j As Integer, StrXML As String, StrMenuID As String
            Dim xmlMnuDoc As XmlDocument = New XmlDocument()

            If Request.QueryString("MID") <> "" Then
                StrMenuID = Request.QueryString("MID")
            Else
                StrMenuID = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins the user id, the screen segment, the formatted date, two
            ' spaces and the time of day.
            DsXML = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMenuID, Session("evJobRole"))
            DsXML.DataSetName = "menubars"
            If DsXML.Tables.Count > 0 Then
                DsXML.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu.
                If DsXML.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Me.Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If DsXML.Tables.Count > 1 Then
                If DsXML.Tables(1).Rows.Count = 0 Then
                    Me.Xml2.Visible = False
                    Exit Sub
                Else
                    DsXML.Tables(1).TableName = "items"
                    ' With createConstraints True, the relation adds a unique constraint on the
                    ' parent column and a foreign key. Duplicate parents or orphan children throw.
                    DrMenu = New DataRelation("items", DsXML.Tables(0).Columns(0), DsXML.Tables(1).Columns(0), True)
                    DsXML.Relations.Add(DrMenu)
                    ' Nested relations make GetXml write each child row inside its parent element.
                    DrMenu.Nested = True
                End If
            End If

            ' Each later level links column 1 of table j to column 0 of table j+1. Table 1 is
            ' renamed here from "items" to "items1".
            For j = 1 To DsXML.Tables.Count - 1
                DsXML.Tables(j).TableName = "items" & j
                If (j + 1) <= (DsXML.Tables.Count - 1) Then
                    DrMenu = New DataRelation("items" & j, DsXML.Tables(j).Columns(1), DsXML.Tables(j + 1).Columns(0), True)
                    DsXML.Relations.Add(DrMenu)
                    DrMenu.Nested = True
                End If
            Next
            StrXML = DsXML.GetXml()
            If DsXML.Tables.Count > 1 Then
                For j = 1 To DsXML.Tables.Count - 1
                    ' Renames every level's element to "items" so the XML has one element name at
                    ' each depth. For example, with three tables, items1 and items2 both become
                    ' items.
                    StrXML = Replace(StrXML, "<" & "items" & j & ">", "<" & "items" & ">")
                    StrXML = Replace(StrXML, "</" & "items" & j & ">", "</" & "items" & ">")
                Next
            End If
            If DsXML.Tables.Count > 0 Then
                xmlMnuDoc.LoadXml(StrXML)
                Me.Xml2.Document = xmlMnuDoc
                Me.Xml2.Visible = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim StrWinCloseScript As String
            ' Doubles backslashes so the path survives inside the JavaScript string literal; for
            ' example "a\b" becomes "a\\b".
            StrReportPath = StrReportPath.Replace("\", "\\")
            StrWinCloseScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrWinCloseScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
