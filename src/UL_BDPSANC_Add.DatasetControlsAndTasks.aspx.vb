' Moves one BDP sanction record between the page's form controls and the single-row tables of the
' shared dataset dsFlds, and drives the server round trips for that record. FnAssignToDataset
' copies control values into row 0 of each table. The round-trip methods then serialize dsFlds
' through objXmlMsg, send it to objOMan, and parse the reply back into dsFlds. FnRetriveFromDs
' copies row 0 back into the controls. After each round trip, FnExecuteTask reads the task list
' from the reply and both emits client script and runs server-side tasks. The enable and focus
' methods switch the form between key-entry mode (SI_No) and detail-entry mode (all other fields).
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Math
Partial Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Copies the current control values into row 0 of each table that the round-trip methods
    ''' serialize. It must run before FuncSetXMLString, or the server receives whatever dsFlds held
    ''' from the previous request.
    ''' </summary>
    Public Function FnAssignToDataset() As Object
        Try
            Dim OrgRow As DataRow
            Dim SIName As DataRow
            Dim HdbrId As DataRow
            Dim HDNBusdt As DataRow
            Dim ControlDef As DataRow
            Dim OMTaskDS As DataRow
            ' Each table is written through Rows(0), so an empty table first gets one new row. A
            ' table that already has rows is never extended, which keeps the dataset at one row
            ' per table.
            If dsFlds.Tables("CRT_tBDPSanction").Rows.Count <= 0 Then
                OrgRow = dsFlds.Tables("CRT_tBDPSanction").NewRow
                dsFlds.Tables("CRT_tBDPSanction").Rows.Add(OrgRow)
            End If
            SIName = dsFlds.Tables("CRT_tBDPSanction").Rows(0)


            SIName("SI_No") = TXTSI_No.Text.ToString
            SIName("Branch_Name") = TXTBranch_Name.Text.ToString
            SIName("Date_Of_Receipt") = TTDDate_Of_Receipt.Text.ToString
            ' The two numeric fields are read from NumericValue rather than Text, so the row holds
            ' a number; FnRetriveFromDs reads them back with the "Double" conversion.
            SIName("No_Of_Ac_Sanctioned") = TTNNo_Of_Ac_Sanctioned.NumericValue
            SIName("Amount") = TTNAmount.NumericValue
            SIName("MonthName") = TXTMonthName.Text.ToString
            SIName("YearName") = TXTYearName.Text.ToString
            SIName("Verified_On") = TTDVerified_On.Text.ToString
            ' Remarks is stored in encoded form, and FnRetriveFromDs decodes it with the same
            ' objEncoder. Any change here must be mirrored there so text survives the round trip.
            SIName("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
            SIName = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                HdbrId = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(HdbrId)
            End If
            HdbrId = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' HDBRID and the business date share row 0 of TBLCONTROL, so that table carries both
            ' values on every round trip.
            HdbrId("HDBRID") = HDNHDBRID.Value.ToString
            HdbrId = Nothing

            'Code added on 20050308 to set Business Date
            HDNBusdt = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNBusdt("HDNHddnBusdt") = HDNHddnBusdt.Value.ToString
            HDNBusdt = Nothing
            'Code added above on 20050308 to set Business Date

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                ControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(ControlDef)
            End If
            ControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' These hidden fields travel in TBLCONTROLDEF so their values persist through the
            ' server round trip and come back into the same hidden controls in FnRetriveFromDs.
            ControlDef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            ControlDef("URL") = HDN_URL.Value.ToString
            ControlDef("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
            ControlDef("DisableAll") = HDNDisableAll.Value.ToString
            ControlDef = Nothing

            ' TBLOMTASK is only guaranteed to have a row here; its contents are reset by
            ' ProcClearOMTaskDS rather than filled from controls.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTaskDS = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTaskDS)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Inverse of FnAssignToDataset: called after a reply has been parsed into dsFlds, it pushes
    ''' row 0 of each table back into the controls. It creates empty rows where needed, so an empty
    ''' reply leaves the controls filled from blank rows instead of raising an error.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object
        Try
            ' The status labels come from entity column values through FnRtnColValue, not from the
            ' dataset tables.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim OrgRow As DataRow
            Dim SIName As DataRow
            Dim HdbrId As DataRow
            Dim HDNBusdt As DataRow
            Dim ControlDef As DataRow
            Dim OMTaskDS As DataRow

            If dsFlds.Tables("CRT_tBDPSanction").Rows.Count <= 0 Then
                OrgRow = dsFlds.Tables("CRT_tBDPSanction").NewRow
                dsFlds.Tables("CRT_tBDPSanction").Rows.Add(OrgRow)
            End If
            SIName = dsFlds.Tables("CRT_tBDPSanction").Rows(0)
            ' FnChkDBNull converts a DBNull column into a value of the named type, so a freshly
            ' added row with no data does not throw when assigned to a Text property.
            TXTSI_No.Text = FnChkDBNull(SIName("SI_No"), "String")
            TXTBranch_Name.Text = FnChkDBNull(SIName("Branch_Name"), "String")
            TTDDate_Of_Receipt.Text = FnChkDBNull(SIName("Date_Of_Receipt"), "String")
            ' Numeric columns go through the "Double" conversion to match the NumericValue writes
            ' in FnAssignToDataset.
            TTNNo_Of_Ac_Sanctioned.Text = FnChkDBNull(SIName("No_Of_Ac_Sanctioned"), "Double")
            TTNAmount.Text = FnChkDBNull(SIName("Amount"), "Double")
            TXTMonthName.Text = FnChkDBNull(SIName("MonthName"), "String")
            TXTYearName.Text = FnChkDBNull(SIName("YearName"), "String")
            TTDVerified_On.Text = FnChkDBNull(SIName("Verified_On"), "String")
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(SIName("Remarks"), "String"))
            SIName = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                HdbrId = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(HdbrId)
            End If
            HdbrId = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNHDBRID.Value = FnChkDBNull(HdbrId("HDBRID"), "String")
            HdbrId = Nothing

            'Code added on 20050308 to get Business Date
            HDNBusdt = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' The business date is read from the same TBLCONTROL row as HDBRID, mirroring the
            ' write order in FnAssignToDataset.
            HDNHddnBusdt.Value = FnChkDBNull(HDNBusdt("HDNHddnBusdt"), "String")
            HDNBusdt = Nothing
            'Code added above on 20050308 to get Business Date

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                ControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(ControlDef)
            End If
            ControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(ControlDef("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(ControlDef("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(ControlDef("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(ControlDef("DisableAll"), "String")
            ControlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTaskDS = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTaskDS)
            End If
            ' Task-group data in TBLOMTASK is handled by FnGetOMTaskGroup on the way back, whereas
            ' FnAssignToDataset and FnClearDataset clear it.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls() As Object
        Try
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Blanks the detail controls and hidden fields but leaves the key TXTSI_No alone;
    ''' FnClearKeyCtls clears the key separately, so a caller can reset details while keeping the
    ''' key entered.
    ''' </summary>
    Public Function FnClearCtls() As Object
        Try
            TXTBranch_Name.Text = ""
            TTDDate_Of_Receipt.Text = ""
            TTNNo_Of_Ac_Sanctioned.Text = ""
            TTNAmount.Text = ""
            TXTMonthName.Text = ""
            TXTYearName.Text = ""
            TTDVerified_On.Text = ""
            MULRemarks.Text = objEncoder.Decode("")
            HDNHDBRID.Value = ""
            HDNHddnBusdt.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function


    Public Function FnClearParentFrmKeyCtls() As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears only the key control, TXTSI_No. Use it together with FnClearCtls for a full reset.
    ''' </summary>
    Public Function FnClearKeyCtls() As Object
        Try
            TXTSI_No.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Focus is only set when Branch_Name is enabled, so this must be called after FnEnableCtls has
    ''' run. FnShowNonKeyFlds follows that order.
    ''' </summary>
    Public Function FnFocusToFirstCtl() As Object
        Try
            If IsChildPage Then
                If TXTBranch_Name.Enabled = True Then
                    SetFocus("TXTBranch_Name")
                End If
            Else
                If TXTBranch_Name.Enabled = True Then
                    SetFocus("TXTBranch_Name")
                End If
            End If


        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles every non-key input together. TXTSI_No is excluded because FnEnableKeyCtls controls
    ''' it with the opposite flag.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean) As Object
        Try
            TXTBranch_Name.Enabled = Enabled
            TTDDate_Of_Receipt.Enabled = Enabled
            TTNNo_Of_Ac_Sanctioned.Enabled = Enabled
            TTNAmount.Enabled = Enabled
            TXTMonthName.Enabled = Enabled
            TXTYearName.Enabled = Enabled
            TTDVerified_On.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function


    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean) As Object
        Try
            TXTSI_No.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles the lookup button next to SI_No. Its appearance follows the Disabled state through
    ''' the CSS class.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean) As Object
        Try
            TTFTXTSI_No.Disabled = Not Enabled
            ' The existing class is removed first, so the button ends up with exactly one of
            ' "find" or "finddisabled".
            TTFTXTSI_No.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTSI_No.Attributes.Add("Class", "find")
            Else
                TTFTXTSI_No.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean) As Object
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as FnEnableSubKeyCtls, but for the lookup button next to Branch_Name, which is
    ''' a detail field.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean) As Object
        Try
            TTFTXTBranch_Name.Disabled = Not Enabled
            TTFTXTBranch_Name.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBranch_Name.Attributes.Add("Class", "find")
            Else
                TTFTXTBranch_Name.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' When SetXml is True, copies column CtlName from row 0 of TableName into Hdnxml. When it is
    ''' False, nothing changes. The table must already have a row, or Rows(0) throws.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean) As Object
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Resets row 0 of every table to blank values without touching the controls. Rows are created
    ''' first if missing, so the dataset ends with one cleared row per table.
    ''' </summary>
    Public Function FnClearDataset() As Object
        Try
            Dim OrgRow As DataRow
            Dim SIName As DataRow
            Dim HdbrId As DataRow
            Dim HDNBusdt As DataRow
            Dim ControlDef As DataRow
            Dim OMTaskDS As DataRow
            If dsFlds.Tables("CRT_tBDPSanction").Rows.Count <= 0 Then
                OrgRow = dsFlds.Tables("CRT_tBDPSanction").NewRow
                dsFlds.Tables("CRT_tBDPSanction").Rows.Add(OrgRow)
            End If
            SIName = dsFlds.Tables("CRT_tBDPSanction").Rows(0)

            SIName("SI_No") = ""
            SIName("Branch_Name") = ""
            SIName("Date_Of_Receipt") = ""
            ' The two numeric fields are reset to 0 rather than an empty string, matching the
            ' NumericValue values that FnAssignToDataset writes.
            SIName("No_Of_Ac_Sanctioned") = 0
            SIName("Amount") = 0
            SIName("MonthName") = ""
            SIName("YearName") = ""
            SIName("Verified_On") = ""
            SIName("Remarks") = ""

            SIName = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                HdbrId = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(HdbrId)
            End If
            HdbrId = dsFlds.Tables("TBLCONTROL").Rows(0)
            HdbrId("HDBRID") = ""
            HdbrId = Nothing

            'Code added on 20050308 to set Business Date
            HDNBusdt = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNBusdt("HDNHddnBusdt") = ""
            HDNBusdt = Nothing
            'Code added above on 20050308 to set Business Date

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                ControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(ControlDef)
            End If
            ControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ControlDef("HDU_PK_ID") = ""
            ControlDef("URL") = ""
            ControlDef("DynTlBrChange") = ""
            ControlDef("DisableAll") = ""
            ControlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTaskDS = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTaskDS)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches between two modes. With ShwNonKeyflds True, detail fields and the Branch_Name
    ''' lookup are enabled while SI_No and its lookup are disabled, and focus goes to Branch_Name.
    ''' With False, the reverse applies and focus goes to SI_No.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True) As Object
        Try
            ' On a child page, every parent-form control group is disabled regardless of mode.
            ' Otherwise the parent groups follow the same key/detail split as this page.
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            ' Focus is set last because both focus methods skip disabled controls. Calling them
            ' before the enable step could leave focus unset.
            If IsSetFocus Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets focus to the key field SI_No only if it is enabled, so it depends on FnEnableKeyCtls
    ''' having run first.
    ''' </summary>
    Public Function FnFocusToFirstKCtl() As Object
        Try

            If IsChildPage Then
                If TXTSI_No.Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            Else
                If TXTSI_No.Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            End If


        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The save round trip runs in a fixed order. Controls are copied into dsFlds and stamped with
    ''' the current time. The dataset is serialized and sent to FnSetToDB. Element 1 of the reply is
    ''' parsed back into dsFlds. Element 0 is returned. Finally, tasks named in the reply are
    ''' executed.
    ''' </summary>
    Public Function FnExecuteValues() As Object
        Try
            Dim StrRetXmlStr() As String
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the TimeSpan text
            ' of the time of day, for example a date followed by "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetXmlStr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Parsing overwrites dsFlds with the server's reply, so controls only reflect it once
            ' FnRetriveFromDs is called.
            objXmlMsg.FuncGetXMLString(StrRetXmlStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRetXmlStr(0)
            ' Runs after parsing, so the task name read from evTaskName is the one set by the
            ' reply.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues, including the call to FnSetToDB, and returns
    ''' element 0 of the reply.
    ''' </summary>
    Public Function FnPrintValues() As Object
        Try
            Dim StrRetXmlStr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetXmlStr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetXmlStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrRetXmlStr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same round trip as FnExecuteValues, but the server entry point is FnCallFrmUIEvent, which
    ''' also receives the control name and event name so the server can act on one UI event.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrRetXmlStr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetXmlStr = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetXmlStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrRetXmlStr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Initial round trip for the page. It does not call FnAssignToDataset, so the dataset is sent
    ''' as it currently stands rather than refreshed from the controls.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrRetXmlStr() As String
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetXmlStr = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetXmlStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrRetXmlStr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|"-separated task list. With a function name, it returns one JavaScript call per
    ''' task; for example, "A|B" with "FnExecuteTasks" gives
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, it instead passes each task
    ''' to FnExeCuteServerTasks and returns nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim SplitArr() As String
            Dim JJ As Integer
            Dim LenSplit As Integer
            ' Split always yields at least one element, so an empty Value still loops once with an
            ' empty task name.
            SplitArr = Split(Value, "|")
            LenSplit = SplitArr.Length - 1
            For JJ = 0 To LenSplit
                If FnName <> "" Then
                    ' The accumulator starts as Nothing, which VB concatenation treats as an empty
                    ' string, so the first call needs no initialisation.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & SplitArr(JJ) & "');"
                Else
                    FnExeCuteServerTasks(SplitArr(JJ))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the task list from the entity column evTaskName and, if it is not empty, does two
    ''' things. It registers a startup script that calls FnExecuteTasks for each task in the
    ''' browser, and it runs the same tasks on the server.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim strXMLSt As String
            ' The list is kept in ViewState so it is still available to later code in this request
            ' and on postback.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                strXMLSt = "<SCRIPT language='javascript'>" & _
                           FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & _
                           "</SCRIPT>"
                ' The two script keys let a postback-triggered run and a normal run each register
                ' their own block. A second registration under a key already used in the same
                ' request is ignored by RegisterStartupScript.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strXMLSt)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strXMLSt)
                End If
                ' The same list is split again with an empty function name, which switches
                ' FnSplitTaskGrp to server-side dispatch.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' The entity column values are stored after the server tasks have run, so any
                ' changes those tasks make are included.
                AsgnEntColintoStorage()
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML list that pairs each field name with its display caption, one Table
    ''' element per field, ordered by name. The PGCaption entry gives the page title rather than a
    ''' field caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String

        Return "<DETAIL>" + _
        "  <Table>" + _
        "    <PageCtlName>Amount</PageCtlName>" + _
        "    <PageCtlCaption>Amount</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>Branch_Name</PageCtlName>" + _
        "    <PageCtlCaption>Branch Name</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>Date_Of_Receipt</PageCtlName>" + _
        "    <PageCtlCaption>Date Of Receipt</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>HDBRID</PageCtlName>" + _
        "    <PageCtlCaption>HDBRID</PageCtlCaption>" + _
        "  </Table>" + _
        " <Table>" + _
        "    <PageCtlName>HDNHddnBusdt</PageCtlName>" + _
        "    <PageCtlCaption>HDNHddnBusdt</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>MonthName</PageCtlName>" + _
        "    <PageCtlCaption>Month</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>No_Of_Ac_Sanctioned</PageCtlName>" + _
        "    <PageCtlCaption>No Of Account Sanctioned</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>PGCaption</PageCtlName>" + _
        "    <PageCtlCaption>BDP Sanction</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>Remarks</PageCtlName>" + _
        "    <PageCtlCaption>Remarks</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>SI_No</PageCtlName>" + _
        "    <PageCtlCaption>Serial No</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>Verified_On</PageCtlName>" + _
        "    <PageCtlCaption>Verified On</PageCtlCaption>" + _
        "  </Table>" + _
        "  <Table>" + _
        "    <PageCtlName>YearName</PageCtlName>" + _
        "    <PageCtlCaption>Year</PageCtlCaption>" + _
        "  </Table>" + _
        "</DETAIL>"

    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String) As Object

    End Function


End Class
