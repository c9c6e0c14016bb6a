' Handles the toolbar actions of a page that records top-scoring students: cancel, clear, add,
' edit, opening the main page and opening a read-only view. Each data action first refreshes the
' dataset through FnRetValues and stops with a message page unless it returns "-1". It then fills
' the controls, prepends the current toolbar code to HdnDynTlBrChange and sets the ViewState flags
' ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction reads later. Client-side effects such as
' toolbar rebuild, focus, OM tasks and the report window are emitted as keyed startup scripts, so
' each key yields one script per response. Other helpers build nested menu XML for Xml2 and fill
' the field labels with captions.
Imports WELNONOFRW
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Xml
Imports System.Web
Imports System.web.UI
Imports System.web.UI.WebControls
Imports System.web.UI.HtmlControls


Partial Public Class UL_TopScores_Add
    Inherits System.web.UI.Page

#Region "Variable"

#End Region

#Region "Controls"
#End Region


#Region "Clear Action"

    ''' <summary>
    ''' Resets the page. Parent-frame fields are cleared only when this is not a child page, and the
    ''' status labels and their stored column values are blanked. Both clear flags are set to True,
    ''' so a later ProcClearAction clears key and non-key controls. FnShowNonKeyFlds(False, True)
    ''' then hides the non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            '---Clear the Hidden Fields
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

            'Display the Main Table Key Field Structure On Clear of Form
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The key is the second segment of HdnPageQryStrVal plus "PrntTlBarAXN", so only this
            ' screen's stored parent toolbar action is dropped.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing

            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            '---Clear the Control Values
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            ' Errors are rethrown unchanged for the caller to handle; the Try block adds no
            ' handling of its own.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the control groups whose ViewState flag is True. After ProcEditAction both flags
    ''' are False, so only the dataset is cleared. After ProcAddAction only the non-key controls are
    ''' cleared. Each focus call is skipped when a "focus" startup script is already registered in
    ''' this request, for example one from SetFocus.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then FnClearParentFrmKeyCtls()
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then FnClearParentFrmCtls()
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Edit Action"
    ''' <summary>
    ''' Loads the selected record into the controls for editing and shows the non-key fields with
    ''' the buttons enabled.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim strResult As Object
            strResult = FnRetValues()
            ' FnRetValues signals success with "-1". Any other result shows the message page for
            ' the current toolbar code and leaves the controls untouched.
            If strResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If

            'Fill Data Into the TextBox Controls
            FnRetriveFromDs()

            'Instantiate the Record Modified Flag
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' When the record's evRecModifiedStatus is "Y", "D|Y:" is inserted after the
                ' separator. For example, code "E" with previous value "X" gives "E#D|Y:X";
                ' otherwise the result is "E#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            'Enable the Non Key Field Structure 
            ViewState("ClrKeyFlds") = False
            ' With both flags False, a following ProcClearAction keeps the loaded key and non-key
            ' values.
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

            ' A "Y" in HDNDisableAll makes the loaded record read-only after its fields are shown.
            ' The buttons stay enabled.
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
    ''' Prepares entry of a new record. Non-key controls are cleared before FnRetriveFromDs refills
    ''' them from the refreshed dataset.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim strResult As Object
            strResult = FnRetValues()
            If strResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If

            '---Clear Control Values  
            If IsChildPage = False Then FnClearParentFrmCtls()
            FnClearCtls()


            'Instantiate the Record Modified Flag
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            'Enable the Non Key Field Structure 
            ViewState("ClrKeyFlds") = False
            ' ClrNonKeyFlds stays True, so a later clear wipes the entered values but keeps the
            ' key fields.
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Main page Open Action"
    ''' <summary>
    ''' Reads segments 1 to 4 of HdnPageQryStrVal and passes them on as the MID, SCR, MPT and ACR
    ''' query values of the redirect.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrMenuId, StrSno As String
            Dim StrToolTxt As Object
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrSno = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPNm As String : StrMPNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcr As String : StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            'Fill Dataset
            StrToolTxt = FnRetValues()

            ' DoLdCMenu is set to "N" on failure and "Y" on success, so the flag records whether
            ' the open went through.
            If StrToolTxt <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            '**************************************************************************************
            'Session are read in the Actual Aspx because if values are read in a Subroutine and
            'they are fetched From the TBDTLOG.TBL it doesnot store the session swtting untill the
            'code comes out of Application
            '******************************************************************************************
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage = True Then
                ' Passing False to Redirect lets the current request finish instead of ending it
                ' at once. CHILD=YES is appended only for child pages.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrSno & "&MPT=" & StrMPNm & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrSno & "&MPT=" & StrMPNm & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "View Page Open Action"
    ''' <summary>
    ''' Opens the record read-only. It forces toolbar code "V", rebuilds the toolbar, fills the
    ''' controls, shows the non-key fields with the second argument False and disables the controls
    ''' and sub-controls. Only the buttons stay usable, and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            'Disable the Key Field Structure 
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
    ''' Chooses the screen type and registers a script that rebuilds the client toolbar for it.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrFn As String
            Dim StrScrType As String
            ' A stored ViewState ScrType wins. Otherwise the type is "Y" when blnHasChildPage is
            ' True and "N" when it is not. The local StrScrType hides any member of the same name,
            ' so this choice reaches only HdnScrType and the script.
            If ViewState("ScrType") <> Nothing Then StrScrType = ViewState("ScrType") Else If blnHasChildPage = True Then StrScrType = "Y" Else StrScrType = "N"
            HdnScrType.Value = Trim(StrScrType)
            ' The client calls objTB.Build and then objTB.fnChangeTBBtn, both with the same Y/N
            ' type.
            StrFn = "<SCRIPT language='javascript'>" + "objTB.Build('" + Trim(StrScrType) + "');" + "objTB.fnChangeTBBtn('" + Trim(StrScrType) + "');" + "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrFn)
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Focus First Control"
    ''' <summary>
    ''' The script focuses the element only when it is not disabled. It is registered under "focus",
    ''' the key that ProcClearAction checks before its own focus calls.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strList As String
            strList = "<SCRIPT language='javascript'>" + "if (document.getElementById('" + ctrl + "').disabled == false){" + "document.getElementById('" + ctrl + "').focus()};" + "</SCRIPT>"
            RegisterStartupScript("focus", strList)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Methods for OM Functionality"

    ''-----
    ''Method: ProcRegStartOMTask
    ''Purpose: Execute the Procedure to start OM Activity
    ''Date : 15/03/2012
    ''-----
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        ' strTaskGroup is used as the script body inside script tags. The key depends on IsFromPB,
        ' so one default task and one other task can both be emitted in a single response.
        Try
            Dim StrFn As String
            StrFn = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrFn)
            Else
                RegisterStartupScript("DefaultOMTask", StrFn)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''----
    ''Method: ProcClearOMTaskDS
    ''Purpose: Clear the Variables in OM Dataset
    ''Date : 15/03/2012
    ''---
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        ' Blanks seven columns in every row of TBLOMTASK while keeping the rows themselves, so the
        ' table's structure and row count survive. An empty table leaves nothing to change.
        Try
            Dim ii As Integer
            Dim rowFld As DataRow
            For ii = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                rowFld = dsFlds.Tables("TBLOMTASK").Rows(ii)
                rowFld("CTLID") = ""
                rowFld("ENABLE") = ""
                rowFld("VISIBLE") = ""
                rowFld("READONLY") = ""
                rowFld("ROWHIDE") = ""
                rowFld("CLEARCTL") = ""
                rowFld("FOCUSTOCTRL") = ""
                rowFld = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''-------
    ''Method: ProcAsgnCaptn
    ''Purpose: Assign Caption to XML 
    ''NOTE: Overriding function in Main Page should be written in Page Level Files
    ''Date : 15/03/2012
    ''-------
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        ' Copies caption values from DView into the matching PageCtlCaption nodes of xmlDoc.
        Dim Prefix As String
        Try
            Prefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim ii As Integer
            Dim xmlNode As XmlNode, strNodeNm As String, xmlChldList As XmlNodeList
            For ii = 0 To DView.Count - 1
                ' Mid is 1-based, so Prefix.Length + 2 skips the prefix plus one separator
                ' character. For example, prefix "M12" and Name "M12_StudName" give "StudName",
                ' which selects the DETAIL/Table entry whose PageCtlName matches.
                strNodeNm = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(ii).Item("Name"), Prefix.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strNodeNm)
                If Not IsNothing(xmlNode) Then
                    xmlChldList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    ' Rows without a matching node are skipped, and only the first PageCtlCaption
                    ' under the matched table is overwritten.
                    If xmlChldList.Count > 0 Then xmlChldList.Item(0).InnerText = DView.Item(ii).Item("Value")
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Child Menus"

    'Method To Get List Of Child Menus
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        ' Fetches the child menus for the current menu and user and shows them as nested XML in
        ' Xml2.
        Try

            Dim dsMenuDetl As New DataSet
            Dim strXml As String
            Dim xmlDoc As New XmlDocument
            Dim StrmenuId As String

            ' The MID query value takes precedence; segment 1 of HdnPageQryStrVal is used only
            ' when MID is empty.
            If Request.QueryString("MID") <> "" Then StrmenuId = Request.QueryString("MID") Else StrmenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' The first argument joins the user id, segment 2, the formatted current date, two
            ' spaces and the time of day.
            dsMenuDetl = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrmenuId, Session("evJobRole"))

            'Name the DataSet And Tables
            dsMenuDetl.DataSetName = "menubars"
            If dsMenuDetl.Tables.Count > 0 Then
                dsMenuDetl.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu, so Xml2 is hidden and no XML
                ' is built.
                If dsMenuDetl.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            'Creating Relationship between the Main and Child Menus
            If dsMenuDetl.Tables.Count > 1 Then
                ' An empty second table also hides the menu.
                If dsMenuDetl.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dsMenuDetl.Tables(1).TableName = "items"
                Dim rel As DataRelation
                ' Links the first column of "menus" to the first column of the second table.
                ' Nested = True makes GetXml write child rows inside their parent element.
                rel = New DataRelation("items", dsMenuDetl.Tables(0).Columns(0), dsMenuDetl.Tables(1).Columns(0), True)
                dsMenuDetl.Relations.Add(rel)
                rel.Nested = True
            End If
            Dim ii, cnt As Integer
            cnt = dsMenuDetl.Tables.Count - 1
            ' Renames tables 1 to n as items1, items2 and so on, and chains each table's second
            ' column to the next table's first column. With three tables, this gives menus→items1
            ' (column 0 to 0) and items1→items2 (column 1 to 0).
            For ii = 1 To cnt
                dsMenuDetl.Tables(ii).TableName = "items" & CStr(ii)
                If ii + 1 <= dsMenuDetl.Tables.Count - 1 Then
                    Dim rel As DataRelation
                    rel = New DataRelation("items" & CStr(ii), dsMenuDetl.Tables(ii).Columns(1), dsMenuDetl.Tables(ii + 1).Columns(0), True)
                    dsMenuDetl.Relations.Add(rel)
                    rel.Nested = True
                End If
            Next

            strXml = dsMenuDetl.GetXml()

            If dsMenuDetl.Tables.Count > 1 Then
                cnt = dsMenuDetl.Tables.Count - 1
                For ii = 1 To cnt
                    ' Tags are renamed back to <items> so every nesting level uses the same
                    ' element name; the distinct table names were needed only while the DataSet
                    ' was built.
                    strXml = Replace(strXml, "<items" & ii & ">", "<items>")
                    strXml = Replace(strXml, "</items" & ii & ">", "</items>")
                Next
            End If

            ' With no tables, the XML is not loaded and the visibility of Xml2 is left as it was.
            If dsMenuDetl.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Generate Report "
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try

            ' Backslashes are doubled so they survive inside the JavaScript string literal; for
            ' example, "a\b" becomes "a\\b".
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strScript As String
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Values to Captions from Database"

    ''' <summary>
    ''' Sets each field label through FnAsgnCaptn. Each call passes the caption XML, a default
    ''' English text, the field key and a resource looked up in strlang under the menu id plus "_"
    ''' plus that key.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Top Scores", "PGCaption", objTdll.FNReadResource(StrMenuId + "_PGCaption", strlang, "CAPTION"))
            LTXTStudName.Text = FnAsgnCaptn(xmlDoc, "Name of the student", "StudName", objTdll.FNReadResource(StrMenuId + "_StudName", strlang, "CAPTION"))
            LTXTRepBy.Text = FnAsgnCaptn(xmlDoc, "Represented By(Delegate Name)", "RepBy", objTdll.FNReadResource(StrMenuId + "_RepBy", strlang, "CAPTION"))
            LTXTMarksObtain.Text = FnAsgnCaptn(xmlDoc, "Marks Obtained", "MarksObtain", objTdll.FNReadResource(StrMenuId + "_MarksObtain", strlang, "CAPTION"))
            LTTNPercentge.Text = FnAsgnCaptn(xmlDoc, "Percentage(%)", "Percentge", objTdll.FNReadResource(StrMenuId + "_Percentge", strlang, "CAPTION"))
            LTXTYrPass.Text = FnAsgnCaptn(xmlDoc, "Month & Year of Passing", "YrPass", objTdll.FNReadResource(StrMenuId + "_YrPass", strlang, "CAPTION"))
            LTXTInstitName.Text = FnAsgnCaptn(xmlDoc, "Name of the institution ", "InstitName", objTdll.FNReadResource(StrMenuId + "_InstitName", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrMenuId + "_Remarks", strlang, "CAPTION"))
            LTXTRank.Text = FnAsgnCaptn(xmlDoc, "Rank", "Rank", objTdll.FNReadResource(StrMenuId + "_Rank", strlang, "CAPTION"))
            LTTNAmountSaction.Text = FnAsgnCaptn(xmlDoc, "Amount Sactioned", "AmountSaction", objTdll.FNReadResource(StrMenuId + "_AmountSaction", strlang, "CAPTION"))
            LTXTBoard.Text = FnAsgnCaptn(xmlDoc, "Board", "Board", objTdll.FNReadResource(StrMenuId + "_Board", strlang, "CAPTION"))
            LTXTAwardGiven.Text = FnAsgnCaptn(xmlDoc, "Award Given", "AwardGiven", objTdll.FNReadResource(StrMenuId + "_AwardGiven", strlang, "CAPTION"))
            LTXTBranch.Text = FnAsgnCaptn(xmlDoc, "Branch", "Branch", objTdll.FNReadResource(StrMenuId + "_Branch", strlang, "CAPTION"))
            LTTDPaymentDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Payment Date", "PaymentDt", objTdll.FNReadResource(StrMenuId + "_PaymentDt", strlang, "CAPTION"))
            LTXTVouchrNo.Text = FnAsgnCaptn(xmlDoc, "Voucher No", "VouchrNo", objTdll.FNReadResource(StrMenuId + "_VouchrNo", strlang, "CAPTION"))
            LCBOWheReject.Text = FnAsgnCaptn(xmlDoc, "Whether Rejected", "WheReject", objTdll.FNReadResource(StrMenuId + "_WheReject", strlang, "CAPTION"))
            LTXTSlNo.Text = FnAsgnCaptn(xmlDoc, "SL.No", "SlNo", objTdll.FNReadResource(StrMenuId + "_SlNo", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
