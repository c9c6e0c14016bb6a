' Handles the page's toolbar actions (cancel, clear, edit, add, opening the main page, opening
' view mode) and helpers that register client scripts, shape a child-menu dataset into XML, and
' set field captions. Cancel, Edit, Add and View each set the ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, and ProcClearAction reads them later to decide which groups of controls to clear.
' Edit, Add and main-page open first call FnRetValues; any result other than "-1" shows a message
' page built from ToolTxt and stops the action. Most hidden-field values come from numbered
' segments of HdnPageQryStrVal, read through FnRetPageHdnVal. Scripts are registered with fixed
' keys such as "focus", so later code can test whether a key is already taken.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic
Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

#Region "Page Action"
#Region "Cancel"
    ''' <summary>
    ''' Resets the page to a blank state. It empties the four record-status labels and their
    ''' matching column values, hides the child menu, and sets both clear flags so a later
    ''' ProcClearAction clears key and non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent-frame controls are cleared only when this page is not shown as a child page.
            If IsChildPage = False Then
                Call FnClearParentFrmCtls()
                Call FnClearParentFrmKeyCtls()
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
            ' These flags are read by ProcClearAction. Setting both to True makes the next clear
            ' empty every field.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key starts with segment 2 of the hidden query value. For example, a
            ' segment of "S1" gives the key "S1PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            Call FnClearCtls()
            Call FnClearDataset()
            Call FnClearKeyCtls()
            Call FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Clear"
    ''' <summary>
    ''' Clears key and non-key controls separately, driven by the flags the other actions set. The
    ''' dataset is cleared whatever the flags hold.
    ''' </summary>
    Private Sub ProcClearAction()

        Try
            If ViewState("ClrKeyFlds") = True Then
                Call FnClearKeyCtls()

                If IsChildPage = False Then
                    Call FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first control only when no "focus" script is registered yet.
                ' A script that SetFocus registered earlier in the request is therefore left
                ' alone.
                If IsStartupScriptRegistered("focus") = False Then
                    Call FnFocusToFirstKCtl()
                End If
            End If
            If ViewState("ClrNonKeyFlds") = True Then

                Call FnClearCtls()

                If IsChildPage = False Then
                    Call FnClearParentFrmCtls()
                End If

                If IsStartupScriptRegistered("focus") = False Then
                    Call FnFocusToFirstCtl()
                End If
            End If
            Call FnClearDataset()
        Catch
            Throw
        End Try

    End Sub
#End Region
#Region "Edit"
    ''' <summary>
    ''' Loads the current record for editing. It leaves both clear flags False, so a later clear
    ''' keeps the loaded fields.
    ''' </summary>
    Private Sub ProcEditAction()

        Try

            Dim objXmlNodeList As XmlNodeList
            Dim objXmlNode As XmlNode

            Dim retValue As Object
            retValue = FnRetValues()

            ' Any value other than "-1" stops the edit after the message page is shown. Nothing
            ' below runs in that case.
            If (retValue <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            ' A modified record adds a "D|Y:" marker after the action code. For example, ToolTxt
            ' "E" with an existing value "X" gives "E#D|Y:X"; an unmodified record gives "E#X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            Call FnShowNonKeyFlds(True, True)
            Call FnEnableBtnCtls(True)
            ' This runs after the buttons are enabled. With HDNDisableAll set to "Y", the record
            ' opens for edit but its data controls stay disabled.
            If HDNDisableAll.Value = "Y" Then
                Call FnEnableCtls(False)
                Call FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try


    End Sub
#End Region
#Region "Add"
    ''' <summary>
    ''' Prepares the page for a new entry. Non-key controls are cleared before FnRetriveFromDs runs,
    ''' and only ClrNonKeyFlds is set, so a later clear keeps the key fields.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim retValue As Object
            retValue = FnRetValues()

            If (retValue <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If Not IsChildPage Then
                Call FnClearParentFrmCtls()
            End If
            Call FnClearCtls()
            Call FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            Call FnShowNonKeyFlds(True, True)
            Call FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "MainPage Open"
    ''' <summary>
    ''' Redirects to StrOpenPageName with module, screen, master page and ACR values taken from
    ''' hidden-field segments 1 to 4. Entity columns and dataset fields are stored before leaving
    ''' the page.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try

            Dim strModuleId As String
            Dim strScrId As String
            Dim strMstPageName As String
            Dim strACR As String

            Dim objDetChilds As XmlNodeList
            Dim objXmlNode As XmlNode
            Dim objRowOtherVal As DataRow()
            Dim retValue As Object


            strModuleId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMstPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            retValue = FnRetValues()

            If retValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the action got past the FnRetValues check: "N" here
                ' and "Y" after the values are stored.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"

            If IsChildPage Then
                ' A child page adds "&CHILD=YES". For example, segments M1, S1, P1 and A1 give
                ' "?ACR=A1&MID=M1&SCR=S1&MPT=P1&SCRTYP=..." followed by that flag.
                Response.Redirect(StrOpenPageName + "?ACR=" + strACR + "&MID=" + strModuleId + "&SCR=" + strScrId + "&MPT=" + strMstPageName + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName + "?ACR=" + strACR + "&MID=" + strModuleId + "&SCR=" + strScrId + "&MPT=" + strMstPageName + "&SCRTYP=" + StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "View Open"
    ''' <summary>
    ''' Opens the record read-only. The action code is forced to "V", the toolbar script is
    ''' registered, data controls and sub-controls are disabled, and the buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try

            ToolTxt.Value = "V"
            Call FnChangeToPreTBAction()
            Call FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            Call FnShowNonKeyFlds(True, False)
            Call FnEnableCtls(False)
            Call FnEnableSubCtls(False)
            Call FnEnableBtnCtls(True)
            ' This registers under the "focus" key, so a later ProcClearAction in the same request
            ' skips its own focus call.
            Call SetFocus("txtGetIt")

        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Change To Pre TB Action"
    ''' <summary>
    ''' Picks the screen type in this order: ViewState("ScrType") when it is set, otherwise "Y" when
    ''' the page has a child page, otherwise "N". The value is stored in HdnScrType and passed to
    ''' both client toolbar calls.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Dim strscripCtrl As String
        Dim strScrTypeVal As String
        Try
            If ViewState("ScrType") <> Nothing Then
                strScrTypeVal = CStr(ViewState("ScrType"))
            Else
                If blnHasChildPage = True Then
                    strScrTypeVal = "Y"
                Else
                    strScrTypeVal = "N"
                End If
            End If
            HdnScrType.Value = Trim(strScrTypeVal)

            strscripCtrl = "<SCRIPT language='javascript'>objTB.Build('" + Trim(strScrTypeVal) + "');objTB.fnChangeTBBtn('" + Trim(strScrTypeVal) + "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strscripCtrl)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Set Focus"
    ''' <summary>
    ''' The client script checks that the element is enabled before focusing it, so a disabled
    ''' target is skipped instead of being focused.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strscripCtrl As String
        Try
            strscripCtrl = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strscripCtrl)
        Catch
            Throw
        End Try
    End Sub
#End Region
#End Region
#Region "Page Events"
    ''' <summary>
    ''' Wraps the given script text in a script tag. It registers under "DefaultOMTask" when called
    ''' from PB and under "OMTask" otherwise, so one script of each kind can be registered per
    ''' response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim StrScript As String

        Try
            StrScript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"

            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrScript)
            Else
                RegisterStartupScript("DefaultOMTask", StrScript)
            End If
        Catch
            Throw
        End Try
    End Sub
#Region "Clear OMTask DataSet"
    ''' <summary>
    ''' Blanks seven columns on every TBLOMTASK row but keeps the rows. An empty table gives a bound
    ''' of -1, so the loop does not run.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim intDSCount As Integer
        Dim intCtr As Integer
        Dim drDS As DataRow
        Try
            intDSCount = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For intCtr = 0 To intDSCount
                drDS = dsFlds.Tables("TBLOMTASK").Rows(intCtr)
                drDS.Item("CTLID") = ""
                drDS.Item("ENABLE") = ""
                drDS.Item("VISIBLE") = ""
                drDS.Item("READONLY") = ""
                drDS.Item("ROWHIDE") = ""
                drDS.Item("CLEARCTL") = ""
                drDS.Item("FOCUSTOCTRL") = ""
                drDS = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strActCtlID As String
        Dim strHdnPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Dim intCount As Integer
        Dim strXmlPath As String
        Dim objXmlNdParent As XmlNode
        Dim objDetChilds As XmlNodeList
        Dim objDetChild As XmlNode
        Try

            For intCount = 0 To DView.Count - 1
                ' Mid is 1-based, so the offset skips the prefix and one separator character. For
                ' example, prefix "M1" and Name "M1_LANo" give "LANo".
                strXmlPath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intCount).Item("Name"), strHdnPrefix.Length + 2) & "']/PageCtlName"
                objXmlNdParent = xmlDoc.SelectSingleNode(strXmlPath)

                ' Rows with no matching PageCtlName are skipped. When several PageCtlCaption nodes
                ' exist, only the first one gets the value.
                If Not IsNothing(objXmlNdParent) Then
                    objDetChilds = objXmlNdParent.ParentNode.SelectNodes("PageCtlCaption")
                    If objDetChilds.Count > 0 Then
                        objDetChilds.Item(0).InnerText = DView.Item(intCount).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#Region "Child Menu"
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim objDs As New DataSet
        Dim objDtView As DataView
        Dim strMenuItem As String
        Dim objRelChild As DataRelation

        Dim intDsCount As Integer
        Dim intLoopCnt As Integer
        Dim intDsCount1 As Integer
        Dim strUserID As String
        Dim strXmlData As String
        Dim objXmlDoc As New XmlDocument
        Dim objTime As DateTime
        Dim strPageLdMsg As String
        Dim objTimeSpan As TimeSpan
        Dim objCurDate As DateTime
        Dim intCtr As Integer
        Dim intCtr1 As Integer
        Try

            ' A MID query-string value takes priority over segment 1 of the hidden value.
            If Request.QueryString("MID") <> "" Then
                strMenuItem = Request.QueryString("MID")
            Else
                strMenuItem = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins the user id, screen id, the formatted current date, two
            ' spaces and the time of day.
            objDs = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), StrToolTxt, Session("evUsrId"), strMenuItem, Session("evJobRole"))
            objDs.DataSetName = "menubars"

            If objDs.Tables.Count > 0 Then

                objDs.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu and stops the method. An empty second
                ' table does the same.
                If objDs.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If objDs.Tables.Count > 1 Then
                If objDs.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                objDs.Tables(1).TableName = "items"
                ' The relation creates constraints, so duplicate values in the parent column make
                ' Add throw. Nested output places each item inside its menu element.
                objRelChild = New DataRelation("items", objDs.Tables(0).Columns(0), objDs.Tables(1).Columns(0), True)
                objDs.Relations.Add(objRelChild)
                objRelChild.Nested = True
            End If
            ' Tables 1 and up are renamed items1, items2 and so on, including the one just named
            ' "items". Column 1 of each table is linked to column 0 of the next table to build
            ' deeper levels.
            For intCtr = 1 To objDs.Tables.Count - 1
                objDs.Tables(intCtr).TableName = "items" + intCtr.ToString
                If intCtr + 1 <= objDs.Tables.Count - 1 Then
                    objRelChild = New DataRelation("items" + intCtr.ToString, objDs.Tables(intCtr).Columns(1), objDs.Tables(intCtr + 1).Columns(0), True)
                    objDs.Relations.Add(objRelChild)
                    objRelChild.Nested = True
                End If
            Next
            strXmlData = objDs.GetXml
            If objDs.Tables.Count > 1 Then
                For intCtr = 1 To objDs.Tables.Count - 1
                    ' Every level is given the same element name. For example, with three tables,
                    ' <items1> and <items2> both become <items>.
                    strXmlData = Replace(strXmlData, "<items" & intCtr.ToString & ">", "<items>")
                    strXmlData = Replace(strXmlData, "</items" & intCtr.ToString & ">", "</items>")
                Next
            End If
            ' A dataset with no tables leaves Xml2 as it was.
            If objDs.Tables.Count > 0 Then
                objXmlDoc.LoadXml(strXmlData)
                Xml2.Document = objXmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Generate Report"
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strScript As String
        Try
            ' Each backslash is doubled so it survives inside the JavaScript single-quoted string.
            ' For example, a\b becomes a\\b.
            StrReportPath = StrReportPath.Replace("\", "\\")

            strScript = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Page Caption"
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strModuleId As String
        Try
            strModuleId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' Each label gets a default caption, its control key, and a resource caption looked up
            ' with the key module id plus "_" plus control key. For example, module "M1" gives
            ' "M1_LANo".
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Penalty Waiver Register", "PGCaption", objTdll.FNReadResource(strModuleId + "_" + "PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(strModuleId + "_" + "SI_No", strlang, "CAPTION"))
            LTXTDate_Of_Receipt.Text = FnAsgnCaptn(xmlDoc, "Date Of Receipt", "Date_Of_Receipt", objTdll.FNReadResource(strModuleId + "_" + "Date_Of_Receipt", strlang, "CAPTION"))
            LTXTLANo.Text = FnAsgnCaptn(xmlDoc, "LA No", "LANo", objTdll.FNReadResource(strModuleId + "_" + "LANo", strlang, "CAPTION"))
            LTXTBranch_Id.Text = FnAsgnCaptn(xmlDoc, "Branch Id", "Branch_Id", objTdll.FNReadResource(strModuleId + "_" + "Branch_Id", strlang, "CAPTION"))
            LTXTProduct_Name.Text = FnAsgnCaptn(xmlDoc, "Product Name", "Product_Name", objTdll.FNReadResource(strModuleId + "_" + "Product_Name", strlang, "CAPTION"))
            LTXTAccNo.Text = FnAsgnCaptn(xmlDoc, "Account No", "AccNo", objTdll.FNReadResource(strModuleId + "_" + "AccNo", strlang, "CAPTION"))
            LTXTDat_Of_Sanction.Text = FnAsgnCaptn(xmlDoc, "Date Of Sanction", "Dat_Of_Sanction", objTdll.FNReadResource(strModuleId + "_" + "Dat_Of_Sanction", strlang, "CAPTION"))
            LTXTTot_Amt_Collected.Text = FnAsgnCaptn(xmlDoc, "Total Amount Collected", "Tot_Amt_Collected", objTdll.FNReadResource(strModuleId + "_" + "Tot_Amt_Collected", strlang, "CAPTION"))
            LTXTDat_Of_Collection.Text = FnAsgnCaptn(xmlDoc, "Date Of Collection", "Dat_Of_Collection", objTdll.FNReadResource(strModuleId + "_" + "Dat_Of_Collection", strlang, "CAPTION"))
            LTXTRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strModuleId + "_" + "Remarks", strlang, "CAPTION"))
            LTXTName_Of_The_Party.Text = FnAsgnCaptn(xmlDoc, "Name Of The Party", "Name_Of_The_Party", objTdll.FNReadResource(strModuleId + "_" + "Name_Of_The_Party", strlang, "CAPTION"))
            LTXTName_Of_Gurantor.Text = FnAsgnCaptn(xmlDoc, "Name Of Gurantor", "Name_Of_Gurantor", objTdll.FNReadResource(strModuleId + "_" + "Name_Of_Gurantor", strlang, "CAPTION"))
            LTXTLoan_Amount.Text = FnAsgnCaptn(xmlDoc, "Loan Amount", "Loan_Amount", objTdll.FNReadResource(strModuleId + "_" + "Loan_Amount", strlang, "CAPTION"))
            LTXTTotal_Dues.Text = FnAsgnCaptn(xmlDoc, "Total Dues", "Total_Dues", objTdll.FNReadResource(strModuleId + "_" + "Total_Dues", strlang, "CAPTION"))
            LTXTInt_Penalty_Charge.Text = FnAsgnCaptn(xmlDoc, "Interest Penalty Charge", "Int_Penalty_Charge", objTdll.FNReadResource(strModuleId + "_" + "Int_Penalty_Charge", strlang, "CAPTION"))
            LTXTPenalty_Waived.Text = FnAsgnCaptn(xmlDoc, "Penalty Waived", "Penalty_Waived", objTdll.FNReadResource(strModuleId + "_" + "Penalty_Waived", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
#End Region
End Class
