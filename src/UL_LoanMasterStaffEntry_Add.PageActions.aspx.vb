' Drives the toolbar actions of a loan-entry page: cancel, clear, add, edit and view. It also
' builds the child menu, opens reports and sets label captions. ProcCancelAction, ProcEditAction,
' ProcAddAction and ProcViewPgOpenAction set the ClrKeyFlds and ClrNonKeyFlds view-state flags,
' and ProcClearAction reads them later to decide which controls to wipe. Data-loading actions
' first check that FnRetValues returns "-1", then fill controls through FnRetriveFromDs and
' prepend the current ToolTxt action to HdnDynTlBrChange. Client behaviour is sent as startup
' scripts under fixed keys, so a second registration under the same key in one request has no
' effect. ProcMainPgOpenAction stores entity columns and dataset fields before it hands control to
' ProcViewPgOpenAction.
Imports System.Xml
Imports TTrans.Strman
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

#Region " Designer Generated "

    'Added on 23rd Oct, 2013 to check if page is load as a child page

#End Region
#Region " Clear Action "
    '-----------------------------------------------------------------------------------------------------
    '   Date:   Jul 05, 2006
    '   Purpose: Clear the Non-Key fields, Clears the dataset and enable the Non-Key controls
    'Modified on Sep 04,2012 for Enter/Cancel based page loading 
    '-----------------------------------------------------------------------------------------------------

    Private Sub ProcCancelAction()
        Try
            'Modified on 23rd Oct, 2013. Will not make the call to Clr the Parent Page key ctls, if the page is currently loaded as a child page


            If (Not IsChildPage) Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            ' The four status labels are blanked together with the stored column values of the
            ' same names, so the shown status and the stored values are cleared as one step.
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            ' Hides the child-menu XML control; only ProcChildMenu makes it visible again, once it
            ' has loaded a menu document.
            Xml2.Visible = False

            ' Setting both flags to True makes the next ProcClearAction clear key and non-key
            ' controls. Edit sets both to False, and Add sets only the key flag to False.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the task code (part 2 of HdnPageQryStrVal) plus "PrntTlBarAXN",
            ' so only this task's stored parent toolbar action is dropped.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            ' Non-key controls are cleared, then the dataset, then key controls. After that the
            ' non-key fields are hidden.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()

            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Pre-defined Add Action. "
    Private Sub ProcClearAction()
        Try
            ' The flag is compared as an Object. An unset (Nothing) flag counts as not True, so no
            ' controls are cleared until some action has stored the flag.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()

                'Added on 23rd Oct, 2013. Will not make the call to Clr the Parent Page key ctls, if the page is currently loaded as a child page
                If (Not IsChildPage) Then
                    FnClearParentFrmKeyCtls()
                End If

                'Modified On Oct 03, 2011

                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            ' With Edit and View this flag is False, so the loaded record's non-key values survive
            ' a clear. With Add and Cancel it is True.
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()

                'Added on 23rd Oct, 2013. Will not make the call to Clr the Parent Page non-key ctls, if the page is currently loaded as a child page
                If (Not IsChildPage) Then
                    FnClearParentFrmCtls()
                End If

                'Modified On Oct 03, 2011
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If

            ' The dataset is cleared on every call, whatever either flag says.
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub
#End Region
#Region " Pre-defined Edit Action. "
    Private Sub ProcEditAction()
        Try
            ' Any result other than "-1" shows the message page for the trimmed toolbar action
            ' code and stops before any record data is loaded.
            Dim blnRepeate = FnRetValues()
            If blnRepeate <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' A loaded record with modified status "Y" gets "D|Y:" after the action code. For
            ' example, ToolTxt "E" and an existing value "V" give "E#D|Y:V"; otherwise the result
            ' is "E#V". The hidden value grows with each action because it is prepended, not
            ' replaced.
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ' Neither flag is set, so a clear that follows an edit keeps both the key and the
            ' non-key fields of the record being edited.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y" the record is shown read-only. Controls and sub-controls
            ' are disabled after the button controls were enabled, so the buttons stay usable.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try

    End Sub
#End Region
#Region " Pre-defined TB Add Action. "
    Private Sub ProcAddAction()
        Try
            Dim blnRepeate = FnRetValues()
            If blnRepeate <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            'Added on 23rd Oct, 2013. The ctls present on the Parent Page will NOT be cleared, if the Page is currently running as a child page (ie, invoked through M-ID)
            If (Not IsChildPage) Then
                FnClearParentFrmCtls()
            End If
            ' Only non-key controls are wiped before loading. Key controls keep what the user
            ' entered, which matches ClrKeyFlds being False below.
            FnClearCtls()

            FnRetriveFromDs()
            ' Unlike the edit path, no "D|Y:" marker is added here whatever the record's modified
            ' status.
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value 'Added On 19-09-2016 Task #80048
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try

    End Sub
#End Region


#Region " Main Page Load Private Sub. "
    '-----------------------------------------------------------------------------------------------------
    '   Date:   Jul 17, 2006
    '   Purpose: Process Main screen
    'Modified on Sep 04,2012 for Enter/Cancel based page loading 
    '-----------------------------------------------------------------------------------------------------
    Private Sub ProcMainPgOpenAction()
        Dim AryQryStr As String
        Dim blnRepeate
        Dim StrModCode As String
        Dim StrTaskCode As String
        Dim StrTaskButCode As String
        Try
            StrModCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrTaskCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrTaskButCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            AryQryStr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            'Populate Main
            blnRepeate = FnRetValues()
            ' DoLdCMenu is "N" on failure and "Y" on success. It records whether the child menu
            ' should be loaded for this page open.
            If blnRepeate <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dataset fields are stored before the view step, because
            ' ProcViewPgOpenAction reads the record back through FnRetriveFromDs.
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ProcViewPgOpenAction()
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region " MainView Page Load Private Sub. "
    '-----------------------------------------------------------------------------------------------------
    '   Date:   Jul 17, 2006
    '   Purpose: Process MainView screen.
    'Modified on Sep 04,2012 for Enter/Cancel based page loading 
    '-----------------------------------------------------------------------------------------------------
    Private Sub ProcViewPgOpenAction()

        Try
            ' ToolTxt is forced to "V" before FnChangeToPreTBAction and the toolbar prefix read
            ' it, so both reflect view mode.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' The second argument is False here, while every other action passes True. Inputs and
            ' sub-controls are then disabled and only buttons stay enabled.
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            ' Registers under the "focus" key, so a later ProcClearAction in the same request will
            ' not move focus elsewhere.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try

    End Sub

#End Region
#Region " Change to Pre TB State [SET ScrType] "


    '-----------------------------------------------------------------------------------------------------
    '   Date:   Jul 18, 2006
    '   Purpose: Call the JS to change script type, if ScrType=child, then change ScrType=child, enables the QryHandler.
    '   Change to view gets completed in main Script
    '-----------------------------------------------------------------------------------------------------
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrSrcType As String
            Dim JsStr As String
            ' View state wins when set. Otherwise blnHasChildPage gives "Y" or "N". An empty
            ' string counts as equal to Nothing in this comparison, so it also falls through to
            ' the default.
            If ViewState("ScrType") <> Nothing Then
                StrSrcType = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    StrSrcType = "Y"
                Else
                    StrSrcType = "N"
                End If
            End If
            ' The same trimmed value goes to the hidden field and to both objTB calls, so server
            ' and client agree on the screen type.
            HdnScrType.Value = Trim(StrSrcType)
            JsStr = "<SCRIPT language='javascript'>" & _
            "objTB.Build('" & Trim(StrSrcType) & "');" & _
            "objTB.fnChangeTBBtn('" & Trim(StrSrcType) & "');" & _
           "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", JsStr)
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "Set Focus JS "

    ''' <summary>
    ''' ctrl is placed inside single-quoted script literals, so it must be a plain client element
    ''' id. A disabled element is left without focus rather than raising a script error.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & _
                        "if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};" & _
                         "</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try

    End Sub
#End Region
#Region "Menu handlers"
    'Parameters: strTaskGroup -> string with JS function name and parameters if any
    '            IsFromPB -> indicates to which procedure Task invoked from: default is from main, if it is passed as 'True' then will execute default invocation
    'Comments:
    ' Set OMTask server-side varialbe and also registers JS function
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        ' strTaskGroup is emitted as script text unchanged. IsFromPB picks the key "OMTask" or
        ' "DefaultOMTask", so one of each can be registered per request.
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
    '------------------------------------------------------------
    'Comments: initializes all rows except the 1st one
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        ' The loop starts at index 0, so every TBLOMTASK row, the first included, has its seven
        ' control-state columns set to empty strings. The table must exist in dsFlds.
        Try
            Dim intLoop As Integer
            Dim rowFld As DataRow
            For intLoop = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                rowFld = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                rowFld("CTLID") = ""
                rowFld("ENABLE") = ""
                rowFld("VISIBLE") = ""
                rowFld("READONLY") = ""
                rowFld("ROWHIDE") = ""
                rowFld("CLEARCTL") = ""
                rowFld("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim intLoop As Integer
            Dim XmlNode As XmlNode
            Dim XmlNodeList As XmlNodeList
            Dim NodePath As String
            Dim ModulePrefix As String
            ModulePrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            For intLoop = 0 To DView.Count - 1
                ' Mid drops the module prefix plus one separator character. For example, prefix
                ' "UL" and Name "UL_LonID" give Mid(...,4) = "LonID", which then selects the
                ' DETAIL/Table row with that PageCtlName.
                NodePath = "DETAIL/Table[PageCtlName='" & Mid(DView(intLoop)("Name"), ModulePrefix.Length + 2) & "']/PageCtlName"
                XmlNode = xmlDoc.SelectSingleNode(NodePath)
                ' Rows with no matching node are skipped. When a match exists, only the first
                ' PageCtlCaption under the same Table node gets the row's Value.
                If Not IsNothing(XmlNode) Then
                    XmlNodeList = XmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlNodeList.Count > 0 Then
                        XmlNodeList.Item(0).InnerText = DView(intLoop)("Value")
                    End If
                End If
            Next

        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DsMenu As DataSet = New DataSet
            Dim RelMenu As DataRelation
            Dim strXml As String
            Dim StrModCode As String
            ' A non-empty MID query string overrides the module code held in part 1 of
            ' HdnPageQryStrVal.
            If Request.QueryString("MID") <> "" Then
                StrModCode = Request.QueryString("MID")
            Else
                StrModCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            Dim xmlDoc As New XmlDocument
            ' The first argument joins the user id, the task code, the date formatted with
            ' Global_asax.DateFormat, two spaces and the time of day.
            DsMenu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrModCode, Session("evJobRole"))

            DsMenu.DataSetName = "menubars"
            If DsMenu.Tables.Count > 0 Then
                DsMenu.Tables(0).TableName = "menus"
                ' A first column named "Exit" means no menu, so the control is hidden and nothing
                ' else is built.
                If DsMenu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If DsMenu.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu, which keeps an empty item list
                ' from being rendered.
                If DsMenu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                DsMenu.Tables(1).TableName = "items"
                ' Nests the first item table under the menus by matching their first columns. The
                ' loop below then renames that table to "items1".
                RelMenu = New DataRelation("items", DsMenu.Tables(0).Columns(0), DsMenu.Tables(1).Columns(0), True)
                DsMenu.Relations.Add(RelMenu)
                RelMenu.Nested = True
            End If
            Dim Count As Integer
            Dim rel_count As Integer
            For Count = 1 To DsMenu.Tables.Count - 1
                DsMenu.Tables(Count).TableName = "items" & Count
                If Count + 1 <= DsMenu.Tables.Count - 1 Then
                    ' Each deeper table is nested under the one before it, linking the parent's
                    ' second column to the child's first column. The last table gets no relation.
                    RelMenu = New DataRelation("items" & Count, DsMenu.Tables(Count).Columns(1), DsMenu.Tables(Count + 1).Columns(0), True)
                    DsMenu.Relations.Add(RelMenu)
                    RelMenu.Nested = True
                End If
            Next
            strXml = DsMenu.GetXml()
            If DsMenu.Tables.Count > 1 Then
                For rel_count = 1 To DsMenu.Tables.Count - 1
                    ' The fourth Replace argument is the start position, not a count, so every
                    ' "<itemsN>" and "</itemsN>" tag becomes "<items>" or "</items>". For example,
                    ' "<items2>" becomes "<items>", giving one uniform element name at every
                    ' level.
                    strXml = Replace(strXml, "<items" & rel_count & ">", "<items>", 1)
                    strXml = Replace(strXml, "</items" & rel_count & ">", "</items>", 1)

                Next
            End If

            ' With no tables the XML is not loaded, and Xml2 visibility is left as it was.
            If DsMenu.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region " Generate Reports "
    '-----------------------------------------------------------------------------------------------------
    '   Date:   Jul 26, 2006
    '   Purpose: Generate Reports.
    '   Note: 
    '   1. Path and name of the file have to be passed as the parameter, all other defined in Class
    '-----------------------------------------------------------------------------------------------------
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled because the path goes into a single-quoted script literal.
            ' "C:\R\a.pdf" is written as "C:\\R\\a.pdf" and the browser receives single
            ' backslashes.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim script As String = "<script language='javascript'>window.open('" & _
                              StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", script)
        Catch
            Throw
        End Try
    End Sub

#End Region

    'Added On Oct 06,2010 for Changing the Labels
#Region "Changing Page Labels"
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim PGCtlName As String
            PGCtlName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' Each label gets FnAsgnCaptn's result for the XML document, a default English
            ' caption, the control suffix and the resource text under the key "<module>_<suffix>"
            ' for strlang. A new field needs all four built the same way.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "LoanMasterStaffEntry", "PGCaption", objTdll.FNReadResource(PGCtlName & "_PGCaption", strlang, "CAPTION"))
            LTXTLonType.Text = FnAsgnCaptn(xmlDoc, "Loan Type", "LonType", objTdll.FNReadResource(PGCtlName & "_LonType", strlang, "CAPTION"))
            LTXTLonID.Text = FnAsgnCaptn(xmlDoc, "Loan ID", "LonID", objTdll.FNReadResource(PGCtlName & "_LonID", strlang, "CAPTION"))
            LTXTLonAcctNo.Text = FnAsgnCaptn(xmlDoc, "Loan Account No", "LonAcctNo", objTdll.FNReadResource(PGCtlName & "_LonAcctNo", strlang, "CAPTION"))
            LTXTLSONo.Text = FnAsgnCaptn(xmlDoc, "LSO No", "LSONo", objTdll.FNReadResource(PGCtlName & "_LSONo", strlang, "CAPTION"))
            LTTDLSODte_TEXT.Text = FnAsgnCaptn(xmlDoc, "LSO Date", "LSODte", objTdll.FNReadResource(PGCtlName & "_LSODte", strlang, "CAPTION"))
            LTXTName.Text = FnAsgnCaptn(xmlDoc, "Name", "Name", objTdll.FNReadResource(PGCtlName & "_Name", strlang, "CAPTION"))
            LTTDPrinRecStrtDte_TEXT.Text = FnAsgnCaptn(xmlDoc, "Principal Recovery Start Date", "PrinRecStrtDte", objTdll.FNReadResource(PGCtlName & "_PrinRecStrtDte", strlang, "CAPTION"))
            LTTDIntRecStrtDte_TEXT.Text = FnAsgnCaptn(xmlDoc, "Interest Recovery Start Date", "IntRecStrtDte", objTdll.FNReadResource(PGCtlName & "_IntRecStrtDte", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(PGCtlName & "_Remarks", strlang, "CAPTION"))
            LTXTPrinRecPerdYrs.Text = FnAsgnCaptn(xmlDoc, "Principal Recovery Period Yrs", "PrinRecPerdYrs", objTdll.FNReadResource(PGCtlName & "_PrinRecPerdYrs", strlang, "CAPTION"))
            LTXTPrinRecPerdDays.Text = FnAsgnCaptn(xmlDoc, "Principal Recovery Period Days", "PrinRecPerdDays", objTdll.FNReadResource(PGCtlName & "_PrinRecPerdDays", strlang, "CAPTION"))
            LTXTPrinRecPerdMnths.Text = FnAsgnCaptn(xmlDoc, "Principal Recovery Period Months", "PrinRecPerdMnths", objTdll.FNReadResource(PGCtlName & "_PrinRecPerdMnths", strlang, "CAPTION"))
            LBTNInterestRate.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "InterestRate", objTdll.FNReadResource(PGCtlName & "_InterestRate", strlang, "CAPTION"))
            LTTNPrinInstAmt.Text = FnAsgnCaptn(xmlDoc, "Principal Installment Amount", "PrinInstAmt", objTdll.FNReadResource(PGCtlName & "_PrinInstAmt", strlang, "CAPTION"))
            LTTNIntInstAmt.Text = FnAsgnCaptn(xmlDoc, "Interest Installment Amount", "IntInstAmt", objTdll.FNReadResource(PGCtlName & "_IntInstAmt", strlang, "CAPTION"))
            LTXTMoratPrdMnth.Text = FnAsgnCaptn(xmlDoc, "Moratorium Periods Months", "MoratPrdMnth", objTdll.FNReadResource(PGCtlName & "_MoratPrdMnth", strlang, "CAPTION"))
            LTXTMoratPrdDays.Text = FnAsgnCaptn(xmlDoc, "Moratorium Period Days", "MoratPrdDays", objTdll.FNReadResource(PGCtlName & "_MoratPrdDays", strlang, "CAPTION"))
            LTTDLonExpyDte_TEXT.Text = FnAsgnCaptn(xmlDoc, "Loan Expiry Date", "LonExpyDte", objTdll.FNReadResource(PGCtlName & "_LonExpyDte", strlang, "CAPTION"))
            LTTNLonAmt.Text = FnAsgnCaptn(xmlDoc, "Loan Amount", "LonAmt", objTdll.FNReadResource(PGCtlName & "_LonAmt", strlang, "CAPTION"))
            LTTDLonDte_TEXT.Text = FnAsgnCaptn(xmlDoc, "Loan Date", "LonDte", objTdll.FNReadResource(PGCtlName & "_LonDte", strlang, "CAPTION"))
            LCBOVehType.Text = FnAsgnCaptn(xmlDoc, "Vehicle Type", "VehType", objTdll.FNReadResource(PGCtlName & "_VehType", strlang, "CAPTION"))
            LCBORecType.Text = FnAsgnCaptn(xmlDoc, "Recovery Type", "RecType", objTdll.FNReadResource(PGCtlName & "_RecType", strlang, "CAPTION"))
            LTXTRepayPerd.Text = FnAsgnCaptn(xmlDoc, "Repayment Period", "RepayPerd", objTdll.FNReadResource(PGCtlName & "_RepayPerd", strlang, "CAPTION"))
            LTXTIntRecPerd.Text = FnAsgnCaptn(xmlDoc, "Interest Recovery Period", "IntRecPerd", objTdll.FNReadResource(PGCtlName & "_IntRecPerd", strlang, "CAPTION"))
            LTXTBrName.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "BrName", objTdll.FNReadResource(PGCtlName & "_BrName", strlang, "CAPTION"))
            LTXTStreet.Text = FnAsgnCaptn(xmlDoc, "Street", "Street", objTdll.FNReadResource(PGCtlName & "_Street", strlang, "CAPTION"))
            LTXTCity.Text = FnAsgnCaptn(xmlDoc, "City", "City", objTdll.FNReadResource(PGCtlName & "_City", strlang, "CAPTION"))
            LTXTState.Text = FnAsgnCaptn(xmlDoc, "State", "State", objTdll.FNReadResource(PGCtlName & "_State", strlang, "CAPTION"))
            LTXTPincode.Text = FnAsgnCaptn(xmlDoc, "Pincode", "Pincode", objTdll.FNReadResource(PGCtlName & "_Pincode", strlang, "CAPTION"))
            LTXTPhone.Text = FnAsgnCaptn(xmlDoc, "Phone", "Phone", objTdll.FNReadResource(PGCtlName & "_Phone", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
