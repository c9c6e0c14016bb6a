' Moves values both ways between the page's sixteen text boxes and four hidden fields and the
' first row of the CRT_tPenWaiReg, TBLCONTROLDEF and TBLOMTASK tables in the shared dataset
' dsFlds. It also drives server round trips for execute, print, UI-event and page-init requests.
' Each round trip serializes dsFlds through objXmlMsg and hands it to objOMan. The reply is parsed
' back into dsFlds, the reply's first element becomes the return value, and FnExecuteTask then
' runs whatever tasks the reply named in evTaskName. FnAssignToDataset must run before a request
' so the XML reflects current input, and FnRetriveFromDs copies the dataset back into the
' controls.
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls


Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies every control value into row 0 of each table, creating that row first when a table is
    ''' empty, because Rows(0) on an empty collection throws. Text is stored as strings as typed,
    ''' with no parsing here. A column name missing from the table's schema makes Item throw an
    ''' ArgumentException.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try

            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 _
            Then
                Dim newRowCRT_tPenWaiReg As DataRow = dsFlds.Tables("CRT_tPenWaiReg").NewRow()
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(newRowCRT_tPenWaiReg)
            End If
            ' Column names here must match the CRT_tPenWaiReg schema exactly, including their
            ' spelling, and the same names are used in FnRetriveFromDs and FnClearDataset.
            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                .Item("SI_No") = CType(TXTSI_No, TextBox).Text.ToString()
                .Item("Date_Of_Receipt") = CType(TXTDate_Of_Receipt, TextBox).Text.ToString()
                .Item("LANo") = CType(TXTLANo, TextBox).Text.ToString()
                .Item("Branch_Id") = CType(TXTBranch_Id, TextBox).Text.ToString()
                .Item("Product_Name") = CType(TXTProduct_Name, TextBox).Text.ToString()
                .Item("AccNo") = CType(TXTAccNo, TextBox).Text.ToString()
                .Item("Name_Of_The_Party") = CType(TXTName_Of_The_Party, TextBox).Text.ToString()
                .Item("Name_Of_Gurantor") = CType(TXTName_Of_Gurantor, TextBox).Text.ToString()
                .Item("Loan_Amount") = CType(TXTLoan_Amount, TextBox).Text.ToString()
                .Item("Total_Dues") = CType(TXTTotal_Dues, TextBox).Text.ToString()
                .Item("Int_Penalty_Charge") = CType(TXTInt_Penalty_Charge, TextBox).Text.ToString()
                .Item("Penalty_Waived") = CType(TXTPenalty_Waived, TextBox).Text.ToString()
                .Item("Dat_Of_Sanction") = CType(TXTDat_Of_Sanction, TextBox).Text.ToString()
                .Item("Tot_Amt_Collected") = CType(TXTTot_Amt_Collected, TextBox).Text.ToString()
                .Item("Dat_Of_Collection") = CType(TXTDat_Of_Collection, TextBox).Text.ToString()
                .Item("Remarks") = CType(TXTRemarks, TextBox).Text.ToString()
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 _
            Then
                Dim newRowTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(newRowTBLCONTROLDEF)
            End If
            ' The hidden fields carry page state such as the record key and URL, so they
            ' round-trip with the data the same way the visible fields do.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With

            ' TBLOMTASK only needs an existing row here, and its contents are left to
            ' ProcClearOMTaskDS rather than being filled from controls.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 _
            Then
                Dim newRowOMTASK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(newRowOMTASK)
            End If
            Call ProcClearOMTaskDS(dsFlds)

        Catch ex As Exception
            ' Each Catch in this file rethrows with a bare Throw, which keeps the original stack
            ' trace, so errors reach the caller unchanged.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reverses FnAssignToDataset. It first shows the record status values, then fills each control
    ''' from row 0 of its table, adding an empty row when a table has none so the reads do not fail
    ''' on an empty collection.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try

            ' The four status labels read event-column values through FnRtnColValue rather than
            ' dataset tables.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 _
             Then
                Dim newRowCRT_tPenWaiReg As DataRow = dsFlds.Tables("CRT_tPenWaiReg").NewRow()
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(newRowCRT_tPenWaiReg)
            End If
            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                ' Each value passes through FnChkDBNull with the "String" type argument before it
                ' reaches the control.
                CType(TXTSI_No, TextBox).Text = FnChkDBNull(.Item("SI_No"), "String")
                CType(TXTDate_Of_Receipt, TextBox).Text = FnChkDBNull(.Item("Date_Of_Receipt"), "String")
                CType(TXTLANo, TextBox).Text = FnChkDBNull(.Item("LANo"), "String")
                CType(TXTBranch_Id, TextBox).Text = FnChkDBNull(.Item("Branch_Id"), "String")
                CType(TXTProduct_Name, TextBox).Text = FnChkDBNull(.Item("Product_Name"), "String")
                CType(TXTAccNo, TextBox).Text = FnChkDBNull(.Item("AccNo"), "String")
                CType(TXTName_Of_The_Party, TextBox).Text = FnChkDBNull(.Item("Name_Of_The_Party"), "String")
                CType(TXTName_Of_Gurantor, TextBox).Text = FnChkDBNull(.Item("Name_Of_Gurantor"), "String")
                CType(TXTLoan_Amount, TextBox).Text = FnChkDBNull(.Item("Loan_Amount"), "String")
                CType(TXTTotal_Dues, TextBox).Text = FnChkDBNull(.Item("Total_Dues"), "String")
                CType(TXTInt_Penalty_Charge, TextBox).Text = FnChkDBNull(.Item("Int_Penalty_Charge"), "String")
                CType(TXTPenalty_Waived, TextBox).Text = FnChkDBNull(.Item("Penalty_Waived"), "String")
                CType(TXTDat_Of_Sanction, TextBox).Text = FnChkDBNull(.Item("Dat_Of_Sanction"), "String")
                CType(TXTTot_Amt_Collected, TextBox).Text = FnChkDBNull(.Item("Tot_Amt_Collected"), "String")
                CType(TXTDat_Of_Collection, TextBox).Text = FnChkDBNull(.Item("Dat_Of_Collection"), "String")
                ' Remarks is the only field passed through the Encoder's Decode on its way to the
                ' screen. FnAssignToDataset writes it back with no matching call, so any change to
                ' one direction needs the other checked.
                CType(TXTRemarks, TextBox).Text = New WELNONOFRW.FRW.TTDeveloper.Encoder().Decode(FnChkDBNull(.Item("Remarks"), "String"))
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 _
             Then
                Dim newRowTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(newRowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 _
            Then
                Dim newRowOMTASK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(newRowOMTASK)
            End If
            ' Unlike FnAssignToDataset, which hands TBLOMTASK to ProcClearOMTaskDS, retrieval
            ' hands the dataset to FnGetOMTaskGroup.
            Call FnGetOMTaskGroup(dsFlds)

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnClearParentFrmCtls()
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Blanks the sixteen text boxes and the four hidden fields on screen only; dsFlds keeps its
    ''' values until FnClearDataset runs.
    ''' </summary>
    Public Function FnClearCtls()
        Try


            CType(TXTSI_No, TextBox).Text = ""
            CType(TXTDate_Of_Receipt, TextBox).Text = ""
            CType(TXTLANo, TextBox).Text = ""
            CType(TXTBranch_Id, TextBox).Text = ""
            CType(TXTProduct_Name, TextBox).Text = ""
            CType(TXTAccNo, TextBox).Text = ""
            CType(TXTName_Of_The_Party, TextBox).Text = ""
            CType(TXTName_Of_Gurantor, TextBox).Text = ""
            CType(TXTLoan_Amount, TextBox).Text = ""
            CType(TXTTotal_Dues, TextBox).Text = ""
            CType(TXTInt_Penalty_Charge, TextBox).Text = ""
            CType(TXTPenalty_Waived, TextBox).Text = ""
            CType(TXTDat_Of_Sanction, TextBox).Text = ""
            CType(TXTTot_Amt_Collected, TextBox).Text = ""
            CType(TXTDat_Of_Collection, TextBox).Text = ""
            CType(TXTRemarks, TextBox).Text = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnClearKeyCtls()
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Focus is set on TXTSI_No only when that box is enabled, in both the child-page and
    ''' standalone branches.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try

            If IsChildPage = True Then
                If CType(TXTSI_No, TextBox).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            Else
                If CType(TXTSI_No, TextBox).Enabled = True Then
                    SetFocus("TXTSI_No")
                End If
            End If

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Applies one Enabled flag to all sixteen data text boxes. Hidden fields are left alone, since
    ''' they are never user-editable.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try


            CType(TXTSI_No, TextBox).Enabled = Enabled
            CType(TXTDate_Of_Receipt, TextBox).Enabled = Enabled
            CType(TXTLANo, TextBox).Enabled = Enabled
            CType(TXTBranch_Id, TextBox).Enabled = Enabled
            CType(TXTProduct_Name, TextBox).Enabled = Enabled
            CType(TXTAccNo, TextBox).Enabled = Enabled
            CType(TXTName_Of_The_Party, TextBox).Enabled = Enabled
            CType(TXTName_Of_Gurantor, TextBox).Enabled = Enabled
            CType(TXTLoan_Amount, TextBox).Enabled = Enabled
            CType(TXTTotal_Dues, TextBox).Enabled = Enabled
            CType(TXTInt_Penalty_Charge, TextBox).Enabled = Enabled
            CType(TXTPenalty_Waived, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Sanction, TextBox).Enabled = Enabled
            CType(TXTTot_Amt_Collected, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Collection, TextBox).Enabled = Enabled
            CType(TXTRemarks, TextBox).Enabled = Enabled

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try


        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' When SetXml is True, it copies the CtlName column of row 0 of TableName into Hdnxml, and
    ''' when it is False it does nothing. An unknown table name or an empty table makes the lookup
    ''' throw, which the Catch passes on.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of FnClearCtls. It writes empty strings rather than DBNull into row 0 of
    ''' each table, creating missing rows first, then hands TBLOMTASK to ProcClearOMTaskDS as
    ''' FnAssignToDataset does.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            If dsFlds.Tables("CRT_tPenWaiReg").Rows.Count <= 0 _
            Then
                Dim newRowCRT_tPenWaiReg As DataRow = dsFlds.Tables("CRT_tPenWaiReg").NewRow()
                dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(newRowCRT_tPenWaiReg)
            End If
            With dsFlds.Tables("CRT_tPenWaiReg").Rows(0)
                .Item("SI_No") = ""
                .Item("Date_Of_Receipt") = ""
                .Item("LANo") = ""
                .Item("Branch_Id") = ""
                .Item("Product_Name") = ""
                .Item("AccNo") = ""
                .Item("Name_Of_The_Party") = ""
                .Item("Name_Of_Gurantor") = ""
                .Item("Loan_Amount") = ""
                .Item("Total_Dues") = ""
                .Item("Int_Penalty_Charge") = ""
                .Item("Penalty_Waived") = ""
                .Item("Dat_Of_Sanction") = ""
                .Item("Tot_Amt_Collected") = ""
                .Item("Dat_Of_Collection") = ""
                .Item("Remarks") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 _
            Then
                Dim newRowTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(newRowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 _
            Then
                Dim newRowOMTASK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(newRowOMTASK)
            End If
            Call ProcClearOMTaskDS(dsFlds)

        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' On a child page the parent-form controls stay disabled whatever ShwNonKeyflds says, while
    ''' the page's own controls always follow the flag. Focus moves to the first control only when
    ''' fields are being shown, so hiding never tries to focus a disabled box.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try


            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            If ShwNonKeyflds = True Then
                FnFocusToFirstCtl()
            End If

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnFocusToFirstKCtl()
        Try


            If IsChildPage = True Then
            Else
            End If

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Saves the screen. It copies the controls into dsFlds and stamps evDateTime, then sends the
    ''' serialized dataset to objOMan.FnSetToDB and parses element 1 of the reply back into dsFlds.
    ''' It returns element 0 and finally runs any tasks the reply named. The parse must come before
    ''' FnExecuteTask, because FnExecuteTask reads evTaskName from the refreshed data.
    ''' </summary>
    Public Function FnExecuteValues()
        Try

            Call FnAssignToDataset()
            ' The stamp is the current date in Global_asax.DateFormat, two spaces, then the
            ' TimeSpan text of the time of day, for example a time part such as 14:30:05.1234567.
            Call FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim ArRtnMessage As String() = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArRtnMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' The reply array must have at least two elements, since element 1 is parsed above;
            ' element 0 is handed back to the caller as the result.
            FnExecuteValues = ArRtnMessage(0)
            Call FnExecuteTask()

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues, including the same FnSetToDB call, so printing
    ''' also submits the current screen values.
    ''' </summary>
    Public Function FnPrintValues()
        Try


            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim ArRtnMessage As String() = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArRtnMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = ArRtnMessage(0)
            Call FnExecuteTask()

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sends the current screen, the name of the control that raised the event, and the event name
    ''' to objOMan.FnCallFrmUIEvent. The reply is handled exactly as in FnExecuteValues, so the
    ''' server can change field values and queue tasks in response to one control's event.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try

            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim ArRtnMessage() As String

            ArRtnMessage = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArRtnMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = ArRtnMessage(0)
            Call FnExecuteTask()

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Skips FnAssignToDataset, so FnInitPage receives dsFlds as it already stands rather than
    ''' values read from the controls, along with a fresh evDateTime stamp.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try

            Call FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim ArRtnMessage() As String
            ArRtnMessage = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArRtnMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = ArRtnMessage(0)
            Call FnExecuteTask()

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Splits Value on "|" and, for each piece, either appends a JavaScript call to FnName or, when
    ''' FnName is empty, runs the piece as a server task. For example, "A|B" with FnName
    ''' "FnExecuteTasks" returns "FnExecuteTasks('A');FnExecuteTasks('B');". In server mode the
    ''' return value stays Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StrValue() As String
            Dim i As Integer
            StrValue = Split(Value, "|")
            For i = 0 To StrValue.Length - 1
                ' An empty piece, such as the one produced by a trailing "|", still yields a call
                ' with an empty argument, FnName('').
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrValue(i) & "');"
                Else
                    FnExeCuteServerTasks(StrValue(i))
                End If
            Next
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads evTaskName into ViewState("ScrTaskName") and does nothing more when it is empty.
    ''' Otherwise each pipe-separated task runs twice: once in the browser through a startup script
    ''' calling FnExecuteTasks, and once on the server through FnExeCuteServerTasks. The entity
    ''' columns are then stored by AsgnEntColintoStorage.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                Dim strScript As String
                strScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' The script key depends on IsFromPB. Because ASP.NET registers only one startup
                ' script per key per request, the two keys let a default task script and a normal
                ' one both be emitted in the same response.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If
                Call FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                Call AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns a fixed XML list pairing each control's column name with its display caption, plus a
    ''' PGCaption entry for the page title. A new field needs an entry here to get a caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AccNo</PageCtlName>    <PageCtlCaption>Account No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch_Id</PageCtlName>    <PageCtlCaption>Branch Id</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Collection</PageCtlName>    <PageCtlCaption>Date Of Collection</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Sanction</PageCtlName>    <PageCtlCaption>Date Of Sanction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Date_Of_Receipt</PageCtlName>    <PageCtlCaption>Date Of Receipt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Int_Penalty_Charge</PageCtlName>    <PageCtlCaption>Interest Penalty Charge</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LANo</PageCtlName>    <PageCtlCaption>LA No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Loan_Amount</PageCtlName>    <PageCtlCaption>Loan Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Name_Of_Gurantor</PageCtlName>    <PageCtlCaption>Name Of Gurantor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Name_Of_The_Party</PageCtlName>    <PageCtlCaption>Name Of The Party</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Penalty_Waived</PageCtlName>    <PageCtlCaption>Penalty Waived</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Penalty Waiver Register</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Product_Name</PageCtlName>    <PageCtlCaption>Product Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>Serial No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Tot_Amt_Collected</PageCtlName>    <PageCtlCaption>Total Amount Collected</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Total_Dues</PageCtlName>    <PageCtlCaption>Total Dues</PageCtlCaption>  </Table></DETAIL>"
        Catch ex As Exception
            Throw
        End Try

    End Function

End Class
