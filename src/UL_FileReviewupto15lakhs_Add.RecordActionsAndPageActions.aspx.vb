' Handles the toolbar actions of a record-entry page and the client script, menu and caption work
' that goes with them. Most action procedures call a data method that returns "-1" on success,
' reload the controls with FnRetriveFromDs and put the current toolbar code (ToolTxt) at the front
' of HdnDynTlBrChange. Each one also stores ViewState("ClrKeyFlds") and
' ViewState("ClrNonKeyFlds"), which ProcClearAction later reads to decide what to clear. On any
' other return value, FnShowMsgPage gets the toolbar code and False. Helper methods register
' startup scripts under fixed keys, build the nested child-menu XML for Xml2, and fill label
' captions from the XML document and resources.
Imports System.Web.UI.WebControls
Imports System
Imports System.Web
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web.Mail
Imports System.Xml
Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page


#Region "Methods"
#Region "Action Procedures"

#Region "Draft Action"
    ''' <summary>
    ''' Saves a draft. strRetVal is an Object, so the comparison with "-1" is a late-bound string
    ''' compare. On success both clear flags become True, so the next ProcClearAction empties key
    ''' and non-key fields; HdnErrMsgTxt is set to "-1" and FnShowMsgPage gets "F" with True.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnSaveValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                ' The new code goes in front of the existing text, so a ToolTxt of "X" and a
                ' previous value of "Y" give "X#Y".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Get History Action"
    ''' <summary>
    ''' Loads history values. Both clear flags are False, so the loaded record survives the clear
    ''' step. It differs from Get Draft by passing False as the first FnShowNonKeyFlds argument and
    ''' by moving focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnGetHistoryValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Get Draft Action"
    ''' <summary>
    ''' Follows the same path as the history action, but passes True as the first FnShowNonKeyFlds
    ''' argument and leaves focus alone.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnGetDraftValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Unauthorised Action"
    ''' <summary>
    ''' Loads unauthorised values like the history action. It also disables key and sub-key controls
    ''' while keeping the buttons enabled, so the record can be acted on but its keys can't be
    ''' changed.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim strRetVal As Object
            strRetVal = FnGetUnauthorised()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)

                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Approval Action"
    ''' <summary>
    ''' Approval saves through FnSaveValues, the same as Draft; only the code "AP" passed to
    ''' FnShowMsgPage differs.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnSaveValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Reject Action"
    ''' <summary>
    ''' Reject uses the Draft flow with the code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnSaveValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "Confirm Action"
    ''' <summary>
    ''' Confirm uses the Draft flow with the code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnSaveValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Execute Action"
    ''' <summary>
    ''' Unlike the save actions, Execute does not reload from the dataset, change HdnDynTlBrChange
    ''' or set the clear flags, so whatever flags an earlier action stored stay in effect.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim strRetVal As Object

            strRetVal = FnExecuteValues()
            If strRetVal = "-1" Then
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Print Action"
    ''' <summary>
    ''' On success it opens the report whose address is in the URL column of the first TBLCONTROLDEF
    ''' row. If that table has no rows, Rows(0) throws and the Catch rethrows the exception.
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim drwPropVal As DataRow
        Try

            Dim strRetVal As Object
            strRetVal = FnPrintValues()
            If strRetVal = "-1" Then
                drwPropVal = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                Call ProcGenerateRpt(drwPropVal("URL"))
                drwPropVal = Nothing


                FnFocusToFirstCtl()

            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Delete Action"
    ''' <summary>
    ''' Delete reloads and shows code "D" but leaves the clear flags as they were.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnDeleteValues()
            If strRetVal = "-1" Then
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            Else
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "Cancel Action"
    ''' <summary>
    ''' Resets the page to empty. Parent-form controls are cleared only on a non-child page. The
    ''' four status-bar spans and their matching columns are blanked, the child menu is hidden, and
    ''' both clear flags are set. The saved focus target, the session toolbar entry and
    ''' ViewState("OMTaskGroup") are all dropped before the controls and dataset are cleared.
    ''' </summary>
    Private Sub ProcCancelAction()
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
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the second segment of HdnPageQryStrVal with "PrntTlBarAXN"
            ' appended, so the segment "ABC" gives "ABCPrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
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
#End Region

#Region "Clear Action Fields"
    ''' <summary>
    ''' Acts on the flags stored by the action procedures. A flag that holds False or was never set
    ''' skips its block, and the dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()

                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If


                ' Focus moves only if no "focus" script was registered earlier in this request, so
                ' SetFocus("txtGetIt") from an action takes precedence.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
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
#End Region

#Region "Edit Action"
    ''' <summary>
    ''' Edit returns early on failure. When evRecModifiedStatus is "Y", "D|Y:" is inserted after the
    ''' "#"; for example, ToolTxt "X" and a previous value "Z" give "X#D|Y:Z".
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim strRetVal As Object
            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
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
            ' HDNDisableAll is checked after the buttons are enabled, so with "Y" the fields are
            ' read-only but the buttons still work.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Add Action"
    ''' <summary>
    ''' Non-key controls are cleared before FnRetriveFromDs, so the retrieved values fill a blank
    ''' form. Key fields are kept on the next clear, and non-key fields are cleared.
    ''' </summary>
    Private Sub ProcAddAction()
        Try

            Dim strRetVal As Object
            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Main Page Open Action"
    ''' <summary>
    ''' Opens another page. Segments 1 to 4 of HdnPageQryStrVal become the MID, SCR, MPT and ACR
    ''' query values. On failure DoLdCMenu becomes "N". Entity columns and the dataset are stored
    ''' before the redirect so that they are in place when the target page loads.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strMIDRadVal, strScreenVal, strMPVal, strSTab As String
            Dim strRetVal As Object
            strMIDRadVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScreenVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMPVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strSTab = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Passing False to Redirect keeps the response from being ended, so no
                ' ThreadAbortException reaches the Catch. With StrOpenPageName "P.aspx", segments
                ' "1" to "4" and StrScrType "Y", the URL is
                ' "P.aspx?ACR=4&MID=1&SCR=2&MPT=3&SCRTYP=Y&CHILD=YES".
                Response.Redirect(StrOpenPageName & "?ACR=" & strSTab & "&MID=" & strMIDRadVal & "&SCR=" & strScreenVal & "&MPT=" & strMPVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strSTab & "&MID=" & strMIDRadVal & "&SCR=" & strScreenVal & "&MPT=" & strMPVal & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "View Page Open Action"
    Private Sub ProcViewPgOpenAction()
        Try

            ' ToolTxt is forced to "V" first, so the toolbar string gets the prefix "V#" whatever
            ' was clicked.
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
#End Region

#Region "Change To Previous Toolbar Action"
    ''' <summary>
    ''' The StrScrType declared here is local, so any class member of that name is not changed.
    ''' ViewState("ScrType") takes precedence; otherwise blnHasChildPage picks "Y" or "N". The same
    ''' value goes to HdnScrType and to both toolbar script calls. For example, with no ViewState
    ''' value and a child page, the script is objTB.Build('Y');objTB.fnChangeTBBtn('Y').
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript, StrScrType As String
            Dim strArr(4) As String
            If ViewState("ScrType") <> Nothing Then
                StrScrType = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
            End If

            HdnScrType.Value = Trim(StrScrType)
            strArr(0) = "<SCRIPT language='javascript'>objTB.Build('"
            strArr(1) = Trim(StrScrType)
            strArr(2) = "');objTB.fnChangeTBBtn('"
            strArr(3) = Trim(StrScrType)
            strArr(4) = "');</SCRIPT>"
            strScript = strArr(0) + strArr(1) + strArr(2) + strArr(3) + strArr(4)
            RegisterStartupScript("ChangeToPreTBAction", strScript)

        Catch
            Throw
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Registers under the single key "focus". Page.RegisterStartupScript ignores a second script
    ''' with the same key, so the first SetFocus call in a request decides the focus. The script
    ''' focuses the element only if it is not disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The two keys let a default task script and an ordinary one both be emitted in the same
    ''' request. A second call with the same key is ignored.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            If IsFromPB Then
                RegisterStartupScript("DefaultOMTask", strScript)
            Else
                RegisterStartupScript("OMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-behaviour columns in every TBLOMTASK row but keeps the rows
    ''' themselves; an empty table makes the loop do nothing.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim drwPropVal As DataRow
            Dim intCnt As Integer
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drwPropVal = dsFlds.Tables("TBLOMTASK").Rows(intCnt)
                drwPropVal("CTLID") = ""
                drwPropVal("ENABLE") = ""
                drwPropVal("VISIBLE") = ""
                drwPropVal("READONLY") = ""
                drwPropVal("ROWHIDE") = ""
                drwPropVal("CLEARCTL") = ""
                drwPropVal("FOCUSTOCTRL") = ""
                drwPropVal = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes each DataView row's Value into the PageCtlCaption of the matching DETAIL/Table node.
    ''' Rows whose name has no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strCtlPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Dim strCtlName As String
        Dim intcnt As Integer
        Dim xNodelist As XmlNodeList
        Dim xNode As XmlNode
        Try
            For intCnt = 0 To DView.Count - 1
                ' Mid is 1-based, and starting at the prefix length plus 2 skips the prefix and
                ' one separator character. For example, prefix "M1" and Name "M1_SlNo" give
                ' "SlNo", so the path is DETAIL/Table[PageCtlName='SlNo']/PageCtlName.
                strCtlName = "DETAIL/Table[PageCtlName='" & Mid(DView(intCnt)("Name"), strCtlPrefix.Length + 2) & "']/PageCtlName"
                xNode = xmlDoc.SelectSingleNode(strCtlName)
                If Not IsNothing(xNode) Then
                    xNodelist = xNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xNodelist.Count > 0 Then
                        xNodelist.Item(0).InnerText = DView(intCnt)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the child-menu XML shown by Xml2. The first argument joins the user id, screen
    ''' segment, formatted date, two spaces and the time of day.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try

            Dim DSChildMnuItems As New DataSet
            Dim intLoanMnuCount, intMnuCnt As Integer
            Dim DRChildMnu As DataRelation
            Dim strLoanMnuXML, strScreenVal As String
            Dim xmlNewDoc As New XmlDocument
            'Child Menu Add Starts
            If Request.QueryString("MID") <> "" Then
                strScreenVal = Request.QueryString("MID")
            Else
                strScreenVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            DSChildMnuItems = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strScreenVal, Session("evJobRole"))
            DSChildMnuItems.DataSetName = "menubars"
            If DSChildMnuItems.Tables.Count > 0 Then
                DSChildMnuItems.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu, so Xml2 is hidden and
                ' nothing else runs.
                If DSChildMnuItems.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If DSChildMnuItems.Tables.Count > 1 Then
                If DSChildMnuItems.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    DSChildMnuItems.Tables(1).TableName = "items"
                    ' Nests the rows of table 1 under table 0 by matching their first columns.
                    DRChildMnu = New DataRelation("items", DSChildMnuItems.Tables(0).Columns(0), DSChildMnuItems.Tables(1).Columns(0), True)
                    DSChildMnuItems.Relations.Add(DRChildMnu)
                    DRChildMnu.Nested = True
                End If
            End If

            ' Every table after the first is renamed itemsN and nested under the previous one,
            ' linking column 1 of table N to column 0 of table N+1. For example, three tables
            ' become menus, items1 and items2, with items2 nested in items1.
            intLoanMnuCount = DSChildMnuItems.Tables.Count - 1
            For intMnuCnt = 1 To intLoanMnuCount
                DSChildMnuItems.Tables(intMnuCnt).TableName = "items" & intMnuCnt
                If intMnuCnt + 1 <= DSChildMnuItems.Tables.Count - 1 Then
                    DRChildMnu = New DataRelation("items" & intMnuCnt, DSChildMnuItems.Tables(intMnuCnt).Columns(1), DSChildMnuItems.Tables(intMnuCnt + 1).Columns(0), True)
                    DSChildMnuItems.Relations.Add(DRChildMnu)
                    DRChildMnu.Nested = True
                End If
            Next

            strLoanMnuXML = DSChildMnuItems.GetXml

            ' The numbered element names are needed only to keep the tables apart. Here every
            ' <itemsN> tag is rewritten as <items>, so each level of the XML uses the same element
            ' name.
            If DSChildMnuItems.Tables.Count > 1 Then
                intLoanMnuCount = DSChildMnuItems.Tables.Count - 1
                For intMnuCnt = 1 To intLoanMnuCount
                    strLoanMnuXML = Replace(strLoanMnuXML, "<items" & intMnuCnt & ">", "<items>")
                    strLoanMnuXML = Replace(strLoanMnuXML, "</items" & intMnuCnt & ">", "</items>")
                Next
            End If

            ' Xml2 is filled and shown only when the dataset has at least one table; otherwise its
            ' visibility is left as it was.
            If DSChildMnuItems.Tables.Count > 0 Then
                xmlNewDoc.LoadXml(strLoanMnuXML)
                Xml2.Document = xmlNewDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    'To open generated Report
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so that the path survives inside the single-quoted
            ' JavaScript string; for example, a\b becomes a\\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strScript As String
            strScript = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each label caption comes from FnAsgnCaptn, which receives the XML document, a default text,
    ''' the control name and a resource read with the key "&lt;menuId&gt;_&lt;name&gt;" in strlang.
    ''' For example, menu id "M1" gives the key "M1_SlNo".
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "File Review upto 15 lakhs", "PGCaption", objTdll.FNReadResource(strMenuId + "_PGCaption", strlang, "CAPTION"))
            LTXTSlNo.Text = FnAsgnCaptn(xmlDoc, "SlNo", "SlNo", objTdll.FNReadResource(strMenuId + "_SlNo", strlang, "CAPTION"))
            LTTDDateOfReview_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Review", "DateOfReview", objTdll.FNReadResource(strMenuId + "_DateOfReview", strlang, "CAPTION"))
            LTXTLoanNoRefereceNo.Text = FnAsgnCaptn(xmlDoc, "LoanNo RefereceNo", "LoanNoRefereceNo", objTdll.FNReadResource(strMenuId + "_LoanNoRefereceNo", strlang, "CAPTION"))
            LTXTNameOfTheParty.Text = FnAsgnCaptn(xmlDoc, "Name Of The Party", "NameOfTheParty", objTdll.FNReadResource(strMenuId + "_NameOfTheParty", strlang, "CAPTION"))
            LTXTLSONo.Text = FnAsgnCaptn(xmlDoc, "LSONo", "LSONo", objTdll.FNReadResource(strMenuId + "_LSONo", strlang, "CAPTION"))
            LTXTLoanSanctioned.Text = FnAsgnCaptn(xmlDoc, "Loan Sanctioned", "LoanSanctioned", objTdll.FNReadResource(strMenuId + "_LoanSanctioned", strlang, "CAPTION"))
            LTTDDateOFAvailment_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date OF Availment", "DateOFAvailment", objTdll.FNReadResource(strMenuId + "_DateOFAvailment", strlang, "CAPTION"))
            LTTDAsOnDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "As On Date", "AsOnDate", objTdll.FNReadResource(strMenuId + "_AsOnDate", strlang, "CAPTION"))
            LTXTBalOs.Text = FnAsgnCaptn(xmlDoc, "BalOs", "BalOs", objTdll.FNReadResource(strMenuId + "_BalOs", strlang, "CAPTION"))
            LTXTTotalDue.Text = FnAsgnCaptn(xmlDoc, "Total Due", "TotalDue", objTdll.FNReadResource(strMenuId + "_TotalDue", strlang, "CAPTION"))
            LMULSecurityDetails.Text = FnAsgnCaptn(xmlDoc, "SecurityDetails", "SecurityDetails", objTdll.FNReadResource(strMenuId + "_SecurityDetails", strlang, "CAPTION"))
            LTXTRepaymentPerformance.Text = FnAsgnCaptn(xmlDoc, "Repayment Performance", "RepaymentPerformance", objTdll.FNReadResource(strMenuId + "_RepaymentPerformance", strlang, "CAPTION"))
            LCBOSubmissonBCSEUC.Text = FnAsgnCaptn(xmlDoc, "SubmissonBCS/EUC", "SubmissonBCSEUC", objTdll.FNReadResource(strMenuId + "_SubmissonBCSEUC", strlang, "CAPTION"))
            LTTDDateOfSubmission_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Submission", "DateOfSubmission", objTdll.FNReadResource(strMenuId + "_DateOfSubmission", strlang, "CAPTION"))
            LTXTComplianceOfLSOConditions.Text = FnAsgnCaptn(xmlDoc, "Compliance Of LSO Conditions", "ComplianceOfLSOConditions", objTdll.FNReadResource(strMenuId + "_ComplianceOfLSOConditions", strlang, "CAPTION"))
            LTTDDateOfPostSanctionVisitbyBranch_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Post Sanction Visit by Branch", "DateOfPostSanctionVisitbyBranch", objTdll.FNReadResource(strMenuId + "_DateOfPostSanctionVisitbyBranch", strlang, "CAPTION"))
            LMULGeneralRemarks.Text = FnAsgnCaptn(xmlDoc, "General Remarks", "GeneralRemarks", objTdll.FNReadResource(strMenuId + "_GeneralRemarks", strlang, "CAPTION"))
            LTTDNewReviewDateOn_TEXT.Text = FnAsgnCaptn(xmlDoc, "New Review Date On", "NewReviewDateOn", objTdll.FNReadResource(strMenuId + "_NewReviewDateOn", strlang, "CAPTION"))
            LTXTNameOfGuarantor.Text = FnAsgnCaptn(xmlDoc, "Name Of Guarantor", "NameOfGuarantor", objTdll.FNReadResource(strMenuId + "_NameOfGuarantor", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "BranchID", "BrID", objTdll.FNReadResource(strMenuId + "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Name OF the Product", "PrdID", objTdll.FNReadResource(strMenuId + "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "AccountNo", "AcctID", objTdll.FNReadResource(strMenuId + "_AcctID", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
