#Region "  Namespace "
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data
Imports THEMEPROCBSFRW.FRW
Imports TTDBCOM.ServerConnect
Imports TTSharedFn.Shared
Imports System.Xml
Imports Microsoft.VisualBasic.FileSystem
Imports OM_INTACCTS.GeneralRoutines
Imports MA_V2010
#End Region

Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page


#Region " Private Class members"

#End Region

#Region "Private Sub- To cancel out the action"
    '*****************************************************************************
    'Procedure Name      : ProcCancelAction
    'Description         :  This sub procedure is called when the cancel button is clicked.
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcCancelAction()
        ' A bare Throw rethrows the same exception with its original stack trace. These blocks add
        ' no handling.
        Try
            If Not Me.IsChildPage Then
                ' Parent-form controls are cleared only when this is not a child page.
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
            ' Setting both flags to True makes a later clear action empty both the key fields and
            ' the non-key fields.
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The session key starts with the screen name, so clearing it does not touch the
            ' parent toolbar action of other screens in the same session.
            Me.Session.Item(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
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

#Region " Private Sub - To clear out the action"
    '****************************************************************************
    '  Procedure Name      : ProcClearAction
    '  Description         : This sub is used to clear Screen and make tool bar bye default
    '  Affected Tables     :
    '  ApplicationFeatureId:
    '*****************************************************************************
    Private Sub ProcClearAction()
        Try
            'Setting the ClrKeyFlds and ClrNonKeyFlds variables in ViewState. If these are set to false then only the values will be cleared
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not Me.IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' SetFocus also registers under "focus", so a focus already asked for in this
                ' request is kept. Key fields are handled first, so their focus wins over the
                ' non-key focus below.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not Me.IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To Edit the information present in the screen"
    '*****************************************************************************
    'Procedure Name      : ProcEditAction
    'Description         :  This sub procedure is called when Edit button is Clicked.
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcEditAction()
        Dim intAVal As Object                                                       'To Store the Actual value of Record in the Table
        Try
            intAVal = FnRetValues()                                                 'To return the ActualValue
            ' Any value other than "-1" stops the action and shows a message for the current tool
            ' text. Add, Edit and open follow the same rule.
            If intAVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' The new action goes in front of the earlier chain with "#", e.g. ToolTxt "E" and
                ' previous value "A" give "E#A". A record whose modified status is "Y" gets "D|Y:"
                ' before the chain, giving "E#D|Y:A".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' This runs after the buttons are enabled, so a disable-all page keeps working buttons
            ' while its fields and sub-controls are disabled.
            If HDNDisableAll.Value = "Y" Then                                       'Condition for enabling the controls with Disable Property 
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "Private Sub- To add the Information in the screen"
    '*****************************************************************************
    'Procedure Name      : ProcAddAction
    'Description         :  This sub procedure is called when Add Button is Clicked.
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcAddAction()
        Dim intAVal As Object
        Try
            intAVal = FnRetValues()
            If intAVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If Not Me.IsChildPage Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            ' Add keeps the key fields and lets a later clear empty only the non-key fields.
            Me.ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To redirect the page on the Tool bar events"
    '*****************************************************************************
    'Procedure Name      : ProcMainPgOpenAction
    'Description         :  This sub procedure is called when Add/Edit Button is Clicked.
    '                       to redirect the page to Add/Edit/View mode
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcMainPgOpenAction()
        Dim intAVal As Object                                       'To get the Actual value of the record in the table
        Dim MenuId As String                                        'To get Menu Id from the QueryString
        Dim Mnuprgtype As String                                    'To get Menu Program type from the QueryString
        Dim Scrname As String                                       'To get Screen name from the QueryString
        Dim StrScrAlias As String                                   'Get the Aliace Details
        Try
            ' Slots 1 to 4 of the hidden page value hold the menu id, the screen name, the menu
            ' program type and the alias.
            MenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Scrname = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Mnuprgtype = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrScrAlias = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            intAVal = FnRetValues()
            If intAVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' "N" here and "Y" below record whether the child menu should be loaded.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            Else
                ' Field values are put into storage and session before the redirect, because the
                ' redirect starts a new request.
                AsgnEntColintoStorage()                             'Asign the Entire info to Storage 
                AsgnDsfldsintoSession()                             'Aasign the Session value to respective fields
                ViewState("DoLdCMenu") = "Y"
            End If
            If IsChildPage = True Then
                ' Passing False does not end the response, so the rest of the page lifecycle still
                ' runs after this call. StrOpenPageName must already hold the target page.
                Response.Redirect(StrOpenPageName + "?ACR=" + StrScrAlias + "&MID=" + MenuId + "&SCR=" + Scrname + "&MPT=" + Mnuprgtype + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName + "?ACR=" + StrScrAlias + "&MID=" + MenuId + "&SCR=" + Scrname + "&MPT=" + Mnuprgtype + "&SCRTYP=" + StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private sub - To redirect the Page on the Tool bar events"
    '****************************************************************************
    '  Procedure Name      : ProcViewPgOpenAction
    '  Description         : This sub procedure is called when View Button is clicked. 
    '                      : This helps to redirect a page in view mode
    '  Affected Tables     :
    '  ApplicationFeatureId: 
    '****************************************************************************
    Private Sub ProcViewPgOpenAction()
        Try
                'Setting Values to the variables ToolTxt & Tooltext in order to change it into View mode 
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
                'Building the mode for changing into view action 
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
                'SET FOCUS TO GET IT TEXTBOX 
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Private Sub - User defined procedures"

#Region "Private Sub - To change the procedure into pre-action mode"
    '****************************************************************************
    '  Procedure Name      : FnChangeToPreTbAction.
    '  Description         : This sub procedure is called when go to pretb action is
    '                       | taken. when the page is entered for add/edit/view (from
    '                       | lookup click) this subrutine will change the page to
    '                       | add/edit/view depends upon the chosen option.
    '  Affected Tables     :
    '  ApplicationFeatureId: 
    '****************************************************************************
    Private Sub FnChangeToPreTBAction()

        Dim strScripting As String
        Dim temScrType As String
        Try
            ' The screen type from ViewState wins, then "Y" when the screen has a child page, else
            ' "N". The Object comparison with Nothing treats an empty string as unset too.
            If Me.ViewState("ScrType") <> Nothing Then
                temScrType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage Then
                temScrType = "Y"
            Else
                temScrType = "N"
            End If
            HdnScrType.Value = Trim(temScrType)
            ' Build and fnChangeTBBtn get the same type. The script is registered under a fixed
            ' key, so it is written only once per response.
            strScripting = "<SCRIPT language='javascript'>objTB.Build('" + Trim(temScrType) + "');objTB.fnChangeTBBtn('" + Trim(temScrType) + "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScripting)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private sub - Set focus to the controls in page"
    '****************************************************************************
    '  Procedure Name      : SetFocus.
    '  Description         : This sub procedure is called to set the focus to the controls.
    '                       | We use this method instead of directly calling the control
    '                       | focus method because the calling of the control fucos has
    '                       | issue : when call the select method of the input controls
    '                       | the toolbar will loose its event and when you click on the
    '                       | toolbar buttons the page will continuosely request for the
    '                       | response.
    '  Affected Tables     :
    '  ApplicationFeatureId: 
    '****************************************************************************
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strScripting As String
        Try
            ' The script tries focus only when the element is not disabled. The shared key "focus"
            ' means only the first focus request in a response takes effect.
            strScripting = "<SCRIPT language='javascript'>" + _
                            "if (document.getElementById('" + ctrl + "').disabled == false){" + _
                            "document.getElementById('" + ctrl + "').focus()};" + _
                            "</SCRIPT>"
            RegisterStartupScript("focus", strScripting)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To register the start up script"
    '*****************************************************************************
    'Procedure Name      : ProcRegStartOMTask
    'Description         : To register the start up script
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim RegScript As String
            RegScript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            ' The two keys let the default task script and the other task script both be written
            ' in one response. A second call with the same key in that response is ignored.
            ' strTaskGroup is written as raw script text.
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", RegScript)
            Else
                RegisterStartupScript("DefaultOMTask", RegScript)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To clear the values of OMTask Dataset"
    '*****************************************************************************
    'Procedure Name      : ProcClearOMTaskDS
    'Description         : To clear the values of OMTask Dataset
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As Data.DataSet)
        Try
            Dim rowvalue As DataRow
            Dim intcounter As Integer
            ' Every row is kept, and only its seven settings are blanked. An empty table leaves
            ' nothing to do, and a missing TBLOMTASK table throws.
            For intcounter = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                rowvalue = dsFlds.Tables("TBLOMTASK").Rows(intcounter)
                rowvalue.Item("CTLID") = ""
                rowvalue.Item("ENABLE") = ""
                rowvalue.Item("VISIBLE") = ""
                rowvalue.Item("READONLY") = ""
                rowvalue.Item("ROWHIDE") = ""
                rowvalue.Item("CLEARCTL") = ""
                rowvalue.Item("FOCUSTOCTRL") = ""
                rowvalue = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To assign the caption to the control"
    '*****************************************************************************
    'Procedure Name      : ProcAsgnCaptn
    'Description         : To assign the caption to the control
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim Intcount As Integer
            Dim StrScrName As String
            StrScrName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim xmlCapNodeList As XmlNodeList
            Dim xmlCapNode As XmlNode
            Dim StrXPath As String
            For Intcount = 0 To DView.Count - 1
                StrXPath = "DETAIL/Table[PageCtlName='" + Mid(CType(DView.Item(Intcount).Item("Name"), String), StrScrName.Length + 2) + "']/PageCtlName"
                xmlCapNode = xmlDoc.SelectSingleNode(StrXPath)
                ' Controls with no matching node, or with no PageCtlCaption beside it, keep their
                ' existing caption. Only the first caption node is changed.
                If Not IsNothing(xmlCapNode) Then
                    xmlCapNodeList = xmlCapNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlCapNodeList.Count > 0 Then
                        xmlCapNodeList.Item(0).InnerText = CType(DView.Item(Intcount).Item("Value"), String)
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Private Sub- To Show the Children Menu items"
    '*****************************************************************************
    'Procedure Name      : ProcChildMenu
    'Description         : To Show the Children Menu item
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DsChildMenu As New DataSet
            Dim MenuDataRelation As DataRelation
            Dim intCount As Integer
            Dim intcount1 As Integer
            Dim StrMenuId As String
            Dim Strxml As String
            Dim xmlDocChildMenu As XmlDocument = New XmlDocument
            ' A menu id in the query string wins over the one kept in slot 1 of the hidden page
            ' value.
            If Request.QueryString("MID") <> "" Then
                StrMenuId = Request.QueryString("MID")
            Else
                StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins the user id, the screen name and the current date and time,
            ' so it differs on every call.
            DsChildMenu = ObjOmMgr.FnGetChildMnuDetl( _
                       Session("evUsrId") + _
                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                       Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, (Session("evUsrId")), StrMenuId, Session("evJobRole"))
            DsChildMenu.DataSetName = "menubars"
            If DsChildMenu.Tables.Count > 0 Then
                DsChildMenu.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no child menu to show, so the menu
                ' control is hidden and nothing is built.
                If DsChildMenu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If DsChildMenu.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu and ends here.
                If DsChildMenu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    DsChildMenu.Tables(1).TableName = "items"
                    ' The relation is created with constraints, so column 0 of the first table
                    ' must hold unique values and every column-0 value of the second table must
                    ' exist in it, or Add throws. Nesting makes GetXml write child rows inside
                    ' their parent rows.
                    MenuDataRelation = New DataRelation("items", DsChildMenu.Tables(0).Columns(0), DsChildMenu.Tables(1).Columns(0), True)
                    DsChildMenu.Relations.Add(MenuDataRelation)
                    MenuDataRelation.Nested = True
                End If
            End If
            For intCount = 1 To DsChildMenu.Tables.Count - 1
                ' This loop renames table 1 again, from "items" to "items1", so every level after
                ' the first gets a numbered element name in the XML.
                DsChildMenu.Tables(intCount).TableName = "items" + CStr(intCount)
                If intCount + 1 <= DsChildMenu.Tables.Count - 1 Then
                    ' Each further level links column 1 of one table to column 0 of the next,
                    ' unlike the first link, which uses column 0 on both sides. With three tables
                    ' the names become menus, items1 and items2, joined by relations "items" and
                    ' "items1".
                    MenuDataRelation = New DataRelation("items" + CStr(intCount), DsChildMenu.Tables(intCount).Columns(1), DsChildMenu.Tables(intCount + 1).Columns(0), True)
                    DsChildMenu.Relations.Add(MenuDataRelation)
                    MenuDataRelation.Nested = True
                End If
            Next
            Strxml = DsChildMenu.GetXml
            'Replacing the xml to make the dataset get displayed in Xml control. Don't change the replacing order
            If DsChildMenu.Tables.Count > 1 Then
                For intcount1 = 1 To DsChildMenu.Tables.Count - 1
                    ' All numbered levels are turned back into one "items" element so that any
                    ' depth of nesting produces the same element name. The closing ">" keeps
                    ' "<items1>" from matching "<items10>".
                    Strxml = Replace(Strxml, "<items" & intcount1 & ">", "<items>")
                    Strxml = Replace(Strxml, "</items" & intcount1 & ">", "</items>")
                Next
            End If
            ' With no tables at all the menu control keeps its previous document and visibility.
            If DsChildMenu.Tables.Count > 0 Then
                xmlDocChildMenu.LoadXml(Strxml)
                Xml2.Document = xmlDocChildMenu
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- To Open the Report"
    '*****************************************************************************
    'Procedure Name      : ProcGenerateRpt
    'Description         : To open the report in a new window
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' The path goes inside a single-quoted JavaScript string, where a backslash starts an
            ' escape, so each one is doubled: "R\a.pdf" becomes "R\\a.pdf".
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strScripting As String
            ' The window name "OpenReport" is fixed, so a later report opens in the same window
            ' instead of a new one.
            strScripting = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScripting)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Private Sub- Assign Values to Caption"
    '*****************************************************************************
    'Procedure Name      : ProcAsgnValToCaptn
    'Description         : Assign values to Caption for Language Processing
    'ApplicationFetureId :
    '*****************************************************************************
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrScrName As String
            StrScrName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' Each resource key is the slot-1 page value, an underscore and the field key, looked
            ' up for the user's language in strlang. The English text is passed along with it.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Staff Loan Application Master", "PGCaption", objTdll.FNReadResource(StrScrName & "_PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(StrScrName & "_SI_No", strlang, "CAPTION"))
            LTTDDate_Of_Receipt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Receipt", "Date_Of_Receipt", objTdll.FNReadResource(StrScrName & "_Date_Of_Receipt", strlang, "CAPTION"))
            LTXTBranch.Text = FnAsgnCaptn(xmlDoc, "Branch", "Branch", objTdll.FNReadResource(StrScrName & "_Branch", strlang, "CAPTION"))
            LTXTLoan_Application_No.Text = FnAsgnCaptn(xmlDoc, "Loan Application No", "Loan_Application_No", objTdll.FNReadResource(StrScrName & "_Loan_Application_No", strlang, "CAPTION"))
            LTXTEmployee_No.Text = FnAsgnCaptn(xmlDoc, "Employee No", "Employee_No", objTdll.FNReadResource(StrScrName & "_Employee_No", strlang, "CAPTION"))
            LTXTEmployee_Name.Text = FnAsgnCaptn(xmlDoc, "Employee Name", "Employee_Name", objTdll.FNReadResource(StrScrName & "_Employee_Name", strlang, "CAPTION"))
            LTTDDate_Of_Sanction_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Sanction", "Date_Of_Sanction", objTdll.FNReadResource(StrScrName & "_Date_Of_Sanction", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrScrName & "_Remarks", strlang, "CAPTION"))
            LTXTBranchWhereWorking.Text = FnAsgnCaptn(xmlDoc, "BranchWhereWorking", "BranchWhereWorking", objTdll.FNReadResource(StrScrName & "_BranchWhereWorking", strlang, "CAPTION"))
            LTXTDesignation.Text = FnAsgnCaptn(xmlDoc, "Designation", "Designation", objTdll.FNReadResource(StrScrName & "_Designation", strlang, "CAPTION"))
            LTXTType_Of_Loan.Text = FnAsgnCaptn(xmlDoc, "Type Of Loan", "Type_Of_Loan", objTdll.FNReadResource(StrScrName & "_Type_Of_Loan", strlang, "CAPTION"))
            LTXTPurpose.Text = FnAsgnCaptn(xmlDoc, "Purpose", "Purpose", objTdll.FNReadResource(StrScrName & "_Purpose", strlang, "CAPTION"))
            LTTNLoan_Amount_Requested.Text = FnAsgnCaptn(xmlDoc, "Loan Amount Requested", "Loan_Amount_Requested", objTdll.FNReadResource(StrScrName & "_Loan_Amount_Requested", strlang, "CAPTION"))
            LTTNAmount_Recommended.Text = FnAsgnCaptn(xmlDoc, "Amount Recommended", "Amount_Recommended", objTdll.FNReadResource(StrScrName & "_Amount_Recommended", strlang, "CAPTION"))
            LTTNAmount_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "Amount Sanctioned", "Amount_Sanctioned", objTdll.FNReadResource(StrScrName & "_Amount_Sanctioned", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
#End Region

#Region "Control Variables Decleration"

#Region "HTML Decleration"
#End Region

#Region "Web Control Decleration"
#End Region

#End Region

End Class
