' Runs the toolbar actions of the loan application master page: cancel, clear, edit, add, open
' main page and view. Each action loads or resets the form controls, the hidden toolbar-change
' field and the two ViewState flags ClrKeyFlds and ClrNonKeyFlds. A later ProcClearAction reads
' those flags to decide which controls to empty. Edit, add and main-page-open call FnRetValues
' first and go on only when it returns "-1". Helper routines register client startup scripts,
' build the child menu XML shown in Xml2, and fill the field captions.
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports THEMEPROCBSFRW.FRW.TTDeveloper

Imports System.Web.Configuration
Imports System.Web.Services

Partial Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Puts the page back in its empty state. It blanks the status-bar texts and their matching
    ''' column values and hides the child menu. It sets both clear flags to True so a following
    ''' ProcClearAction empties key and non-key controls. It then drops the stored focus, task group
    ''' and this screen's session toolbar action, clears controls, dataset and key controls, and
    ''' hides the non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent form controls are only touched when this page is not running as a child page.
            If Not IsChildPage Then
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
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is segment 2 of HdnPageQryStrVal followed by "PrntTlBarAXN", so each
            ' screen keeps its own entry; assigning Nothing removes it.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            'Send a request for clearing the values
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears what the flags left by the previous action allow: key controls first, then non-key
    ''' controls. The dataset is cleared in every case, even when both flags are False.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is only moved when no startup script under the key "focus" has been
                ' registered in this request, so a focus already set through SetFocus is kept.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl() 'Sets Focus to first enabled key control.
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl() 'Sets Focus to first enabled control.
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads an existing record for editing. It checks FnRetValues, fills the controls from the
    ''' dataset and records the action in HdnDynTlBrChange. It then shows the non-key fields with
    ''' buttons enabled.
    ''' </summary>
    Private Sub ProcEditAction()
        Dim objRes As Object
        Try
            objRes = FnRetValues()
            ' Any result other than "-1" shows the message page using the trimmed ToolTxt and
            ' stops before anything is loaded.
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' The new action is put in front of the existing value after a "#". For example
            ' ToolTxt "E" and a stored "X" give "E#D|Y:X" for a modified record, or "E#X"
            ' otherwise.
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ' Both flags are False so that a later clear keeps the retrieved key and non-key
            ' values.
            ViewState.Item("ClrKeyFlds") = False   ''Setting False After Retrive As on 09-02-2006
            ViewState.Item("ClrNonKeyFlds") = False  ''Setting False After Retrive As on 09-02-2006
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' With HDNDisableAll set to "Y" the record becomes read-only after loading. The
            ' buttons enabled just above stay usable.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works like edit, except that the non-key controls are emptied before the dataset is read and
    ''' no "D|Y" marker is added. ClrNonKeyFlds stays True, so a following clear empties the non-key
    ''' fields but keeps the keys.
    ''' </summary>
    Private Sub ProcAddAction()
        Dim objRes As Object
        Try
            objRes = FnRetValues()
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            If Not IsChildPage Then FnClearParentFrmCtls()
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False   ''Setting False After Retrive As on 09-02-2006
            ViewState.Item("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the main page for the current screen. It reads segments 1 to 4 of HdnPageQryStrVal and
    ''' checks FnRetValues. It stores entity columns and dataset fields, then redirects to
    ''' StrOpenPageName. DoLdCMenu records whether the redirect path was taken ("Y") or refused
    ''' ("N").
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim StrMenuId As String
        Dim strScr As String
        Dim strMnuPath As String
        Dim StrToolBarAxn As String
        Dim objRes As Object
        Try
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrToolBarAxn = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            objRes = FnRetValues()
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage = True Then
                ' Passing False to Redirect does not end the response, so the rest of the page
                ' lifecycle still runs. Segments "M1", "S1", "P", "A" give
                ' "?ACR=A&MID=M1&SCR=S1&MPT=P&SCRTYP=..." and child pages also get "&CHILD=YES".
                Response.Redirect(StrOpenPageName & "?ACR=" & StrToolBarAxn & "&MID=" & StrMenuId & "&SCR=" & strScr & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrToolBarAxn & "&MID=" & StrMenuId & "&SCR=" & strScr & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows a record read-only. It forces the action to "V" and rebuilds the client toolbar before
    ''' loading. It clears neither flag, disables all input and sub controls, keeps the buttons
    ''' active and sends focus to txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Dim StrFireFoxOpen As String
        Try

            ToolTxt.Value = "V"
            FnChangeToPreTBAction()

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False  ''Setting False After Retrive As on 09-02-2006
            ViewState.Item("ClrNonKeyFlds") = False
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
    ''' Picks the screen type from ViewState "ScrType" when set, otherwise "Y" or "N" from
    ''' blnHasChildPage. It stores that type in HdnScrType and passes it to objTB.Build and
    ''' objTB.fnChangeTBBtn on the client.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Dim StrScript As String
        Dim strTBScrType As String
        Try
            If ViewState.Item("ScrType") <> Nothing Then
                strTBScrType = CStr(ViewState.Item("ScrType"))
            Else
                If blnHasChildPage = True Then 'Function to find whether page has child page or not
                    strTBScrType = "Y"
                Else
                    strTBScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(strTBScrType)

            StrScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strTBScrType) & "');objTB.fnChangeTBBtn('" & Trim(strTBScrType) & "');</SCRIPT>"
            ' RegisterStartupScript keeps only the first script per key in a request, so later
            ' calls in the same request are ignored.
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Emits a script that focuses the element with the given id only when it is not disabled. It
    ''' uses the key "focus", the same key ProcClearAction checks before moving focus itself.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Dim StrScript As String
        Try
            StrScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", StrScript)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Wraps the given script text in a script tag. IsFromPB selects the key "DefaultOMTask"
    ''' instead of "OMTask", so both kinds can be emitted in one request, but a second call with the
    ''' same flag is ignored.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim strScript As String
        Try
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
    ''' Blanks the seven task columns in every row of TBLOMTASK while keeping the rows themselves.
    ''' The table is changed in place, and an empty table leaves nothing to do.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim i As Integer
        Dim drMenu As DataRow
        Try
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drMenu = dsFlds.Tables("TBLOMTASK").Rows(i)
                drMenu.Item("CTLID") = ""
                drMenu.Item("ENABLE") = ""
                drMenu.Item("VISIBLE") = ""
                drMenu.Item("READONLY") = ""
                drMenu.Item("ROWHIDE") = ""
                drMenu.Item("CLEARCTL") = ""
                drMenu.Item("FOCUSTOCTRL") = ""
                drMenu = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies caption values from the view into the XML. Each row's Name loses the menu-id prefix
    ''' plus one separator character, because Mid is 1-based and starts at Length + 2. For example,
    ''' prefix "M01" and Name "M01_SI_No" give "SI_No". The first PageCtlCaption of the DETAIL/Table
    ''' whose PageCtlName matches is set to the row's Value, and rows without a match are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strXpath As String
        Dim xmlNdLst As XmlNodeList
        Dim xmlCtlNode As XmlNode
        Dim StrPreFix As String
        Dim i As Integer
        Try
            StrPreFix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            For i = 0 To DView.Count - 1
                strXpath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(i).Item("Name"), StrPreFix.Length + 2) & "']/PageCtlName"
                xmlCtlNode = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(xmlCtlNode) Then
                    xmlNdLst = xmlCtlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNdLst.Count > 0 Then xmlNdLst.Item(0).InnerText = DView.Item(i).Item("Value")
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim ds As New DataSet
        Dim objrelation As DataRelation
        Dim i As Integer
        Dim strXML As String
        Dim xmlMenuDoc As New XmlDocument()
        Dim StrMenuId As String
        Dim tim As System.DateTime
        Dim timSpn As TimeSpan
        Dim timNow As DateTime

        Try
            ' A MID in the query string wins over segment 1 of the hidden value.
            If Request.QueryString("MID") <> "" Then
                StrMenuId = Request.QueryString("MID")
            Else
                StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins the user id, screen segment, today's date in
            ' Global_asax.DateFormat, two spaces and the time of day, so it differs on every call.
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + (Now.TimeOfDay.ToString), StrToolTxt, Session("evUsrId"), StrMenuId, Session("evJobRole"))
            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" means no menu is shown.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    ' With createConstraints True the parent column must hold unique values and
                    ' child values must exist in it; otherwise adding the relation throws.
                    objrelation = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(objrelation)
                    objrelation.Nested = True
                End If
            End If
            ' Each further table is renamed "items" plus its index and nested under the previous
            ' one, joining column 1 of table i to column 0 of table i+1. Table 1 is renamed here
            ' too, after being called "items" above.
            For i = 1 To ds.Tables.Count - 1
                ds.Tables(i).TableName = "items" & i
                If i + 1 <= ds.Tables.Count - 1 Then
                    objrelation = New DataRelation("items" & i, ds.Tables(i).Columns(1), ds.Tables(i + 1).Columns(0), True)
                    ds.Relations.Add(objrelation)
                    objrelation.Nested = True
                End If
            Next
            ' GetXml names each element after its table. The loop below turns every "itemsN" tag
            ' back into "items", so all nesting levels share one element name. With three tables,
            ' both items1 and items2 become items.
            strXML = ds.GetXml()
            If ds.Tables.Count > 1 Then
                For i = 1 To ds.Tables.Count - 1
                    strXML = Replace(strXML, "<items" & i & ">", "<items>")
                    strXML = Replace(strXML, "</items" & i & ">", "</items>")
                Next
            End If
            ' With no tables at all the XML is not loaded and the visibility of Xml2 is left as it
            ' was.
            If ds.Tables.Count > 0 Then
                xmlMenuDoc.LoadXml(strXML)
                Xml2.Document = xmlMenuDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Backslashes are doubled because the path is placed inside a single-quoted JavaScript string,
    ''' where "\" starts an escape. "C:\r\a.pdf" becomes "C:\\r\\a.pdf". The window name
    ''' "OpenReport" makes repeated calls reuse the same browser window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strScript As String
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets each field label through FnAsgnCaptn using the XML document, an English default text,
    ''' the control key, and a resource looked up as menu id + "_" + key in the language strlang. A
    ''' new field needs its own line following the same key pattern.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim StrMenuId As String
        Try
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            'Assign value to the Caption
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Loan Application Master", "PGCaption", objTdll.FNReadResource(StrMenuId & "_PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(StrMenuId & "_SI_No", strlang, "CAPTION"))
            LTTDDate_Of_Receipt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Receipt", "Date_Of_Receipt", objTdll.FNReadResource(StrMenuId & "_Date_Of_Receipt", strlang, "CAPTION"))
            LTXTBranch_ID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "Branch_ID", objTdll.FNReadResource(StrMenuId & "_Branch_ID", strlang, "CAPTION"))
            LTXTProduct_ID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "Product_ID", objTdll.FNReadResource(StrMenuId & "_Product_ID", strlang, "CAPTION"))
            LTXTCustomer_ID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "Customer_ID", objTdll.FNReadResource(StrMenuId & "_Customer_ID", strlang, "CAPTION"))
            LTXTMember_No.Text = FnAsgnCaptn(xmlDoc, "Member No", "Member_No", objTdll.FNReadResource(StrMenuId & "_Member_No", strlang, "CAPTION"))
            LTTDDat_Of_RemainderBCS_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of RemainderBCS", "Dat_Of_RemainderBCS", objTdll.FNReadResource(StrMenuId & "_Dat_Of_RemainderBCS", strlang, "CAPTION"))
            LTTDDat_Of_RemainderEUC_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of RemainderEUC", "Dat_Of_RemainderEUC", objTdll.FNReadResource(StrMenuId & "_Dat_Of_RemainderEUC", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrMenuId & "_Remarks", strlang, "CAPTION"))
            LTXTEMP_No.Text = FnAsgnCaptn(xmlDoc, "Employee No", "EMP_No", objTdll.FNReadResource(StrMenuId & "_EMP_No", strlang, "CAPTION"))
            LTXTEMP_Name.Text = FnAsgnCaptn(xmlDoc, "Employee Name", "EMP_Name", objTdll.FNReadResource(StrMenuId & "_EMP_Name", strlang, "CAPTION"))
            LTTDDat_Of_Despatch_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Despatch", "Dat_Of_Despatch", objTdll.FNReadResource(StrMenuId & "_Dat_Of_Despatch", strlang, "CAPTION"))
            LTXTLoanAccNo.Text = FnAsgnCaptn(xmlDoc, "Loan Acc No", "LoanAccNo", objTdll.FNReadResource(StrMenuId & "_LoanAccNo", strlang, "CAPTION"))
            LTTDBCSReceivedOn_TEXT.Text = FnAsgnCaptn(xmlDoc, "BCS Received On", "BCSReceivedOn", objTdll.FNReadResource(StrMenuId & "_BCSReceivedOn", strlang, "CAPTION"))
            LTTDEUCReceivedOn_TEXT.Text = FnAsgnCaptn(xmlDoc, "EUC Received On", "EUCReceivedOn", objTdll.FNReadResource(StrMenuId & "_EUCReceivedOn", strlang, "CAPTION"))
            LTTDDat_Of_Query_Raised_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Query Raised", "Dat_Of_Query_Raised", objTdll.FNReadResource(StrMenuId & "_Dat_Of_Query_Raised", strlang, "CAPTION"))
            LTXTReply_Received.Text = FnAsgnCaptn(xmlDoc, "Reply Received", "Reply_Received", objTdll.FNReadResource(StrMenuId & "_Reply_Received", strlang, "CAPTION"))
            LTTDDat_Of_Reply_Received_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Reply Received", "Dat_Of_Reply_Received", objTdll.FNReadResource(StrMenuId & "_Dat_Of_Reply_Received", strlang, "CAPTION"))
            LTTNAmount_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "Amount Sanctioned", "Amount_Sanctioned", objTdll.FNReadResource(StrMenuId & "_Amount_Sanctioned", strlang, "CAPTION"))
            LTTDDat_Of_Sanction_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Sanction", "Dat_Of_Sanction", objTdll.FNReadResource(StrMenuId & "_Dat_Of_Sanction", strlang, "CAPTION"))
            LTXTSanction_Authority.Text = FnAsgnCaptn(xmlDoc, "Sanction Authority", "Sanction_Authority", objTdll.FNReadResource(StrMenuId & "_Sanction_Authority", strlang, "CAPTION"))
            LTXTAddress.Text = FnAsgnCaptn(xmlDoc, "Address", "Address", objTdll.FNReadResource(StrMenuId & "_Address", strlang, "CAPTION"))
            LTXTPupose_Of_Loan.Text = FnAsgnCaptn(xmlDoc, "Purpose Of Loan", "Pupose_Of_Loan", objTdll.FNReadResource(StrMenuId & "_Pupose_Of_Loan", strlang, "CAPTION"))
            LTXTSector_Code_No.Text = FnAsgnCaptn(xmlDoc, "Sector Code No", "Sector_Code_No", objTdll.FNReadResource(StrMenuId & "_Sector_Code_No", strlang, "CAPTION"))
            LTTNAMOUNT_Applied.Text = FnAsgnCaptn(xmlDoc, "AMOUNT Applied", "AMOUNT_Applied", objTdll.FNReadResource(StrMenuId & "_AMOUNT_Applied", strlang, "CAPTION"))
            LTTNAMOUNT_Recommended.Text = FnAsgnCaptn(xmlDoc, "AMOUNT Recommended", "AMOUNT_Recommended", objTdll.FNReadResource(StrMenuId & "_AMOUNT_Recommended", strlang, "CAPTION"))
            LTXTQuery_Raised.Text = FnAsgnCaptn(xmlDoc, "Query_Raised", "Query_Raised", objTdll.FNReadResource(StrMenuId & "_Query_Raised", strlang, "CAPTION"))

        Catch
            Throw
        End Try
    End Sub
End Class
