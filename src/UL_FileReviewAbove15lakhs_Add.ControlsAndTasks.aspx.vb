' Code-behind for a file-review entry page that switches the form between key entry and data
' entry, resets the shared dataset dsFlds, and passes that dataset to objOMan and back.
' FnShowNonKeyFlds drives the enable/disable helpers so that the serial-number key and the data
' fields are never editable together. FnExecuteValues, FnPrintValues, FnUIEventRtnFuncs and
' FnPageInitFuncs share one sequence: stamp evDateTime, serialise dsFlds through objXmlMsg, call
' objOMan, parse the second reply element back into dsFlds, and return the first. Each then calls
' FnExecuteTask, which turns the evTaskName value into browser script calls and keeps it in
' ViewState("ScrTaskName"). The TXTAcctID change handler uses this sequence and branches on
' whether the reply is "-1".
Imports System.Web.UI
Imports WELNONOFRW

Partial Public Class UL_FileReviewAbove15lakhs_Add
    Inherits System.Web.UI.Page

#Region "Global variable declarations"
    ''~~~~
    ''For this screen only
    ''

#End Region

#Region "Page controls"
#End Region

    '****************************************************************************
    'Function Name    :  FnEnableCtls
    'Arguments          :  Enabled Boolean
    'Return Value         :  Nothing
    'Function            :  To set the Enable and Disable Property of Controls
    '****************************************************************************
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            ' Applies one flag to every data-entry field, the financial-results grid and the
            ' row-entry boxes under it, so callers pass the data-entry state and not the key
            ' state.
            TTDDateOfReivew.Enabled = Enabled ''~~

            TXTLoanReferenceNo.Enabled = Enabled ''~~

            TXTBrID.Enabled = Enabled ''~~

            TXTPrdID.Enabled = Enabled ''~~

            TXTAcctID.Enabled = Enabled ''~~

            TXTNameOfTheParty.Enabled = Enabled ''~~

            TXTNameOfGuarantor.Enabled = Enabled ''~~

            TXTLineOfActivity.Enabled = Enabled ''~~

            TXTLSONo.Enabled = Enabled ''~~

            TXTLoanAmount.Enabled = Enabled ''~~

            TTDDateOfAvailment.Enabled = Enabled ''~~

            TTDAsOnDate.Enabled = Enabled ''~~

            TXTBalOs.Enabled = Enabled ''~~

            TXTToTalDue.Enabled = Enabled ''~~

            TXTGroupLiability.Enabled = Enabled ''~~

            MULRepaymentPerformance.Enabled = Enabled ''~~

            CBOSubmissonBCSEUC.Enabled = Enabled ''~~

            TTDDateOfSubMission.Enabled = Enabled ''~~

            TXTComplianceOfLSOCondition.Enabled = Enabled ''~~

            TTDDateOfPostSanction.Enabled = Enabled ''~~

            TXTNameOfMortgagor.Enabled = Enabled ''~~

            TXTDescriptionOfProperty.Enabled = Enabled ''~~

            TXTValue.Enabled = Enabled ''~~

            TXTTypeOfMortgage.Enabled = Enabled ''~~

            TXTCreditRating.Enabled = Enabled ''~~

            TXTPresentStatusTheProject.Enabled = Enabled ''~~

            MULGeneralRemarks.Enabled = Enabled ''~~

            TTDNewReviewDateOn.Enabled = Enabled ''~~

            GRDFinancialResultForLst3Yrs.Enabled = Enabled ''~~

            ' This add button exposes Disabled and not Enabled, so the flag is inverted to keep it
            ' in step with the server controls around it.
            btnAddToGRDFinancialResultForLst3Yrs.Disabled = Not Enabled ''~~

            TXTFinYear.Enabled = Enabled ''~~

            TXTSalesTurnOver.Enabled = Enabled ''~~

            TXTPurchases.Enabled = Enabled ''~~

            TXTGrossProfit.Enabled = Enabled ''~~

            TXTNetProfit.Enabled = Enabled ''~~

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes no action on its argument; FnShowNonKeyFlds still calls it in both its branches.
    ''' </summary>
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    '****************************************************************************
    'Function Name    :  FnEnableKeyCtls
    'Arguments          :  Enabled Boolean
    'Return Value         :  Nothing
    'Function            :  To set the Enable and Disable Property of Controls
    '****************************************************************************
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' TXTSlNo is the only key field, and FnShowNonKeyFlds passes the opposite of the
            ' data-entry flag here.
            TXTSlNo.Enabled = Enabled ''~~
        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    '****************************************************************************
    'Function Name    :  FnEnableSubKeyCtls
    'Arguments          :  Enabled Boolean
    'Return Value         :  Nothing
    'Function            :  To set the Enable and Disable Property of Controls
    '****************************************************************************
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            ' Disables the lookup for the serial number and swaps its CSS class between "find" and
            ' "finddisabled", so its look matches its state.
            TTFTXTSlNo.Disabled = Not Enabled
            ' The class is removed first so that only one of the two values remains after the If
            ' below.
            TTFTXTSlNo.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTSlNo.Attributes.Add("Class", "find")
            Else
                TTFTXTSlNo.Attributes.Add("Class", "finddisabled")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
    '****************************************************************************
    'Function Name    :  FnEnableSubCtls
    'Arguments          :  Enabled Boolean
    'Return Value         :  Nothing
    'Function            :  To set the Enable and Disable Property of Controls
    '****************************************************************************
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            ' The branch, product and account lookups follow the data-entry flag, unlike the
            ' serial-number lookup, which follows the key flag.
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled


            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''
    '****************************************************************************
    'Function Name    :  FnGetOrSetAddDet
    'Arguments          :  CtlName String, TableName String, SetXml Boolean
    'Return Value         :  Nothing
    'Function            :  To Set Additional Information to Hidden Control
    '****************************************************************************
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try

            ' Only the set direction is handled; with SetXml False nothing happens and Hdnxml
            ' keeps its value.
            If SetXml Then
                ' Reads the column named by CtlName from the first row of table TableName, so that
                ' table must already hold a row or the DataRowCollection indexer throws.
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function


    Function FnClearDataset()
        Try
            Dim DR As DataRow
            Dim DRDef As DataRow
            Dim DROMTask As DataRow

            ' The first row of each table is created when missing because every later step in this
            ' method, and FnGetOrSetAddDet, reads or writes Rows(0) directly.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR)
            End If
            ' Blanks every field of the control row; the grid record count is the only one set to
            ' the number 0 and not to an empty string.
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("SlNo") = ""
                .Item("DateOfReivew") = ""
                .Item("LoanReferenceNo") = ""
                .Item("BrID") = ""
                .Item("PrdID") = ""
                .Item("AcctID") = ""
                .Item("NameOfTheParty") = ""
                .Item("NameOfGuarantor") = ""
                .Item("LineOfActivity") = ""
                .Item("LSONo") = ""
                .Item("LoanAmount") = ""
                .Item("DateOfAvailment") = ""
                .Item("AsOnDate") = ""
                .Item("BalOs") = ""
                .Item("ToTalDue") = ""
                .Item("GroupLiability") = ""
                .Item("RepaymentPerformance") = ""
                .Item("SubmissonBCSEUC") = ""
                .Item("DateOfSubMission") = ""
                .Item("ComplianceOfLSOCondition") = ""
                .Item("DateOfPostSanction") = ""
                .Item("NameOfMortgagor") = ""
                .Item("DescriptionOfProperty") = ""
                .Item("Value") = ""
                .Item("TypeOfMortgage") = ""
                .Item("CreditRating") = ""
                .Item("PresentStatusTheProject") = ""
                .Item("GeneralRemarks") = ""
                .Item("NewReviewDateOn") = ""
                .Item("FinancialResultForLst3Yrs_GrdXml") = ""
                .Item("FinancialResultForLst3Yrs_TotXml") = ""
                .Item("FinancialResultForLst3Yrs_DelRows") = ""
                ' A new, empty grid starts with a count of 0, while the grid XML, totals XML and
                ' deleted-rows text are set to empty strings.
                .Item("FinancialResultForLst3Yrs_GridRecCnt") = 0
                .Item("HDNOprBrID") = ""
                .Item("HdnMenuID") = ""
                .Item("FinYear") = ""
                .Item("SalesTurnOver") = ""
                .Item("Purchases") = ""
                .Item("GrossProfit") = ""
                .Item("NetProfit") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRDef)
            End If
            ' Resets the definition row separately from the field row, so screen-level settings
            ' such as URL and DisableAll are cleared as well.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' Only a row is added to TBLOMTASK here; its columns are left to ProcClearOMTaskDS,
            ' which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DROMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''
    '****************************************************************************
    'Function Name    :  FnShowNonKeyFlds
    'Arguments          :  ShwNonKeyflds Boolean
    'Return Value         :  Nothing
    'Function            :  To show the Screen entry Fields (Non Key Controls).
    '****************************************************************************
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page all four parent-frame groups are turned off whatever the mode;
            ' otherwise the parent groups follow the same split as this page's controls.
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
            ' Data controls and their lookups take the flag, and the key field and its lookup take
            ' its inverse. For example, True enables the data fields and lookups and disables
            ' TXTSlNo and its lookup.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            ' Focus follows the mode: the first data control when data entry is on, and the key
            ' field when it is off. Callers can pass False to leave focus where it is.
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If


        Catch ex As Exception
            Throw
        End Try
    End Function
    ''
    '****************************************************************************
    'Function Name    :  FnFocusToFirstKCtl
    'Arguments          :  Nothing
    'Return Value         :  Nothing
    'Function            :  To Set the Focus To the First Key Control.
    '****************************************************************************
    Function FnFocusToFirstKCtl()
        Try
            ' Both branches do the same thing, and focus is set only when TXTSlNo is enabled, so
            ' in data-entry mode this call does nothing.
            If IsChildPage Then
                If TXTSlNo.Enabled Then
                    SetFocus("TXTSlNo")
                End If
            Else
                If TXTSlNo.Enabled Then
                    SetFocus("TXTSlNo")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnExecuteValues()
        Try
            ' The control values are copied into dsFlds before serialising, so the outgoing XML
            ' reflects what is on screen.
            FnAssignToDataset()

            ' evDateTime is the date in Global_asax.DateFormat, then two spaces, then the time of
            ' day from TimeSpan.ToString.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim returnValue() As String
            ' FnSetToDB returns a string array. Element 1 is parsed back into dsFlds on the next
            ' line, and element 0 becomes this method's result.
            returnValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(returnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            FnExecuteValues = returnValue(0)
            ' FnExecuteTask runs after the reply has been parsed into dsFlds, so the evTaskName it
            ' reads comes from this round trip.
            FnExecuteTask()

        Catch ex As Exception
            Throw
        End Try
    End Function
    Function FnPrintValues()
        Try
            ' Runs the same sequence as FnExecuteValues, including the FnSetToDB call; only the
            ' method name returned to the caller differs.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim returnValue() As String
            returnValue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(returnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = returnValue(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    '**************************************************************************/
    ' Function Name     :   FnUIEventRtnFuncs
    ' Input Parameters  :   CtlName As String, EventName As String
    ' Output Parameters :   None
    ' Function Call     :   This function is used as the place holder to
    '       add the code for ajax functionality. for getting the java script
    '                     return function from om
    '       Calling screen    :   Framework
    '       in turn calling   :   None
    '**************************************************************************/

    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            '''Call Convert To DataSet and pass DS As Arg
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim returnValue() As String
            ' Same round trip as FnExecuteValues, but it goes through FnCallFrmUIEvent and also
            ' passes the control name and event name that raised the call.
            returnValue = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(returnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = returnValue(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    '**************************************************************************/
    ' Function Name     :   FnPageInitFuncs
    ' Input Parameters  :   None
    ' Output Parameters :   None
    ' Function Call     :   This function is used as the place holder to
    '                       add the code during page load.
    '       Calling screen    :   Framework
    '       in turn calling   :   Om
    '**************************************************************************/

    Function FnPageInitFuncs() As String
        Try
            ' Unlike the other round trips, this one does not call FnAssignToDataset first, so
            ' dsFlds is sent as it stands with only evDateTime updated.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim returnValue() As String
            returnValue = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(returnValue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = returnValue(0)
            FnExecuteTask()
        Catch ex As System.Exception
            Throw
        End Try
    End Function

    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim GrpValues() As String
            Dim ArgLen As Integer
            Dim Str As String
            Dim I As Integer
            ' The value holds task names separated by "|". With FnName "FnExecuteTasks", "A|B"
            ' becomes "FnExecuteTasks('A');FnExecuteTasks('B');".
            GrpValues = Split(Value, "|")
            ArgLen = GrpValues.Length - 1
            For I = 0 To ArgLen
                ' When FnName is empty, each task goes to FnExeCuteServerTasks and nothing is
                ' appended, so the method returns Nothing.
                If FnName <> "" Then
                    ' Str starts as Nothing, and VB string concatenation treats that as an empty
                    ' string, so the first append still works.
                    Str = Str + FnName + "('" + GrpValues(I) + "');"
                Else
                    FnExeCuteServerTasks(GrpValues(I))
                End If

            Next
            Return Str
        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The task names are kept in ViewState so they remain available on later postbacks of
            ' this page.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim Str As String
            ' An empty evTaskName skips everything, including AsgnEntColintoStorage. Without this
            ' check, Split would yield one empty name and emit FnExecuteTasks('').
            If ViewState("ScrTaskName") <> "" Then
                Str = "<SCRIPT language='javascript'>" + FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") + "</SCRIPT>"
                ' Two script keys are used so that a default-task script and an ordinary task
                ' script can both be registered in one response, because a second registration
                ' under the same key is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", Str)
                Else
                    RegisterStartupScript("DefaultExecuteTask", Str)
                End If
                ' The same task list is walked a second time with no function name, which routes
                ' each task to FnExeCuteServerTasks.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Function FnXMLforCaption() As String
        Try
            ' Maps each control name to its display caption, and the PGCaption entry holds the
            ' page title. A control added to the page needs an entry here to get a caption.
            Return "<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>AcctID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AsOnDate</PageCtlName>    <PageCtlCaption>AsOnDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BalOs</PageCtlName>    <PageCtlCaption>Bal Os</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>BranchID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ComplianceOfLSOCondition</PageCtlName>    <PageCtlCaption>Compliance Of LSO Condition</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CreditRating</PageCtlName>    <PageCtlCaption>Credit Rating</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfAvailment</PageCtlName>    <PageCtlCaption>Date Of Availment</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfPostSanction</PageCtlName>    <PageCtlCaption>Date Of Post Sanction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfReivew</PageCtlName>    <PageCtlCaption>Date Of Reivew</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DateOfSubMission</PageCtlName>    <PageCtlCaption>Date Of SubMission</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DescriptionOfProperty</PageCtlName>    <PageCtlCaption>Description Of Property</PageCtlCaption>  </Table>  <Table>    <PageCtlName>FinancialResultForLst3Yrs</PageCtlName>    <PageCtlCaption>FinancialResultForLst3Yrs</PageCtlCaption>  </Table>  <Table>    <PageCtlName>FinYear</PageCtlName>    <PageCtlCaption>FinYear</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GeneralRemarks</PageCtlName>    <PageCtlCaption>General Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrossProfit</PageCtlName>    <PageCtlCaption>GrossProfit</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GroupLiability</PageCtlName>    <PageCtlCaption>Group Liability</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HdnMenuID</PageCtlName>    <PageCtlCaption>HdnMenuID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNOprBrID</PageCtlName>    <PageCtlCaption>HDNOprBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LineOfActivity</PageCtlName>    <PageCtlCaption>Line Of Activity</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LoanAmount</PageCtlName>    <PageCtlCaption>Loan Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LoanReferenceNo</PageCtlName>    <PageCtlCaption>LoanReferenceNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LSONo</PageCtlName>    <PageCtlCaption>LSONo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NameOfGuarantor</PageCtlName>    <PageCtlCaption>NameOfGuarantor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NameOfMortgagor</PageCtlName>    <PageCtlCaption>Name Of Mortgagor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NameOfTheParty</PageCtlName>    <PageCtlCaption>Name Of The Party</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NetProfit</PageCtlName>    <PageCtlCaption>NetProfit</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NewReviewDateOn</PageCtlName>    <PageCtlCaption>New Review Date On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>File Review Above 15 Lakhs</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>ProductID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PresentStatusTheProject</PageCtlName>    <PageCtlCaption>Present Status The Project</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Purchases</PageCtlName>    <PageCtlCaption>Purchases</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RepaymentPerformance</PageCtlName>    <PageCtlCaption>Repayment Performance</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SalesTurnOver</PageCtlName>    <PageCtlCaption>SalesTurnOver</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SlNo</PageCtlName>    <PageCtlCaption>SlNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SubmissonBCSEUC</PageCtlName>    <PageCtlCaption>Submisson BCSEUC</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ToTalDue</PageCtlName>    <PageCtlCaption>ToTal Due</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TypeOfMortgage</PageCtlName>    <PageCtlCaption>Type Of Mortgage</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Value</PageCtlName>    <PageCtlCaption>Value</PageCtlCaption>  </Table></DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body is empty, so the server-side pass that FnExecuteTask makes over the task names
    ''' takes no action on this page.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

    Private Sub TXTAcctID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTAcctID.TextChanged
        Dim ReturnValue As Object
        Dim ReturnScript As String
        Try
            ' Adds a script attribute to the account box before the round trip, so the rendered
            ' control carries the fnOnProcessStart call.
            Me.TXTAcctID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            ' The reply is compared with "-1" as a string. Any other value is handled as a message
            ' to show, and "-1" lets the page reload its fields from the reply.
            ReturnValue = FnUIEventRtnFuncs("TXTAcctID", "TextChanged")
            If ReturnValue <> "-1" Then
                ' This records which control raised the event, in the form "True#TXTAcctID",
                ' before the message page is shown.
                Me.ViewState("IsFromEvent") = "True#TXTAcctID"
                ' The message shown is the trimmed value of ToolTxt, and FnGetOMTaskGroup then
                ' receives the dataset before the handler returns early.
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            Else
                ' On "-1", the returned values are copied from dsFlds back to the controls and
                ' session, and any script in evOMSplValue is registered under this control's key.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    ReturnScript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTAcctID", ReturnScript)
                End If
                SetFocus("TXTAcctID")
            End If
        Catch ex As Exception
            ' Any failure is published, turned into a message stored in Session("TTErrMsg") and
            ' sent to the shared error page, so the exception does not reach the caller.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
