' Code-behind for a loan application master entry page that keeps the screen's data in the dataset
' dsFlds: one row each for the loan fields, the hidden control values and the task data. Each page
' action copies control values into dsFlds, stamps evDateTime, serialises the dataset to XML
' through objXmlMsg and hands it to objOMan (FnSetToDB, FnCallFrmUIEvent or FnInitPage). The XML
' reply is then loaded back into dsFlds. FnExecuteTask then reads evTaskName, emits a client
' startup script that calls FnExecuteTasks for each task, and runs a server pass over the same
' names. Other routines switch which of the key and non-key controls are enabled, move focus,
' reset the dataset, and supply fixed caption XML.
Imports TTDataAccess
Imports TTDateWeb.DateWeb
Imports System.Data
Imports Microsoft.VisualBasic
Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page

#Region "Dynamic Code"

    ''' <summary>
    ''' Acts only when SetXml is True: it copies column CtlName from the first row of table
    ''' TableName into the hidden field Hdnxml. With False it does nothing. The table must already
    ''' hold a row, because Rows(0) is read without a count check.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
            ' Like every Try/Catch in this class, the handler only rethrows, so errors reach the
            ' caller unchanged.
            Try
                If SetXml Then
                    Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
                End If
            Catch
                Throw
            End Try
        End Function
    'Purpose:Clear the values of controls which are declared in xml schema

    Public Function FnClearDataset()
        ' Resets row 0 of each dsFlds table so that a new entry starts from blank values. Rows
        ' after the first are left untouched.
        Try
            Dim UpRow As DataRow
            Dim nwRowBnkCrdParam As DataRow
            Dim nwRowBnkCrdCommParam As DataRow
            ' An empty table gets a new first row, because every later step writes to Rows(0). A
            ' table that already has rows only has row 0 overwritten.
            If dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow()
                dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("CRT_tLoanAPPMaster").Rows(0)
                .Item("SI_No") = ""
                .Item("Date_Of_Receipt") = ""
                .Item("Branch_ID") = ""
                .Item("Product_ID") = ""
                .Item("Customer_ID") = ""
                .Item("Member_No") = ""
                .Item("Address") = ""
                .Item("Pupose_Of_Loan") = ""
                .Item("Sector_Code_No") = ""
                ' The three amount columns are reset to 0, while every other field here gets an
                ' empty string.
                .Item("AMOUNT_Applied") = 0
                .Item("AMOUNT_Recommended") = 0
                .Item("Query_Raised") = ""
                .Item("Dat_Of_Query_Raised") = ""
                .Item("Reply_Received") = ""
                .Item("Dat_Of_Reply_Received") = ""
                .Item("Amount_Sanctioned") = 0
                .Item("Dat_Of_Sanction") = ""
                .Item("Sanction_Authority") = ""
                .Item("EMP_No") = ""
                .Item("EMP_Name") = ""
                .Item("Dat_Of_Despatch") = ""
                .Item("LoanAccNo") = ""
                .Item("BCSReceivedOn") = ""
                .Item("EUCReceivedOn") = ""
                .Item("Dat_Of_RemainderBCS") = ""
                .Item("Dat_Of_RemainderEUC") = ""
                .Item("Remarks") = ""

            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                nwRowBnkCrdParam = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(nwRowBnkCrdParam)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("HDNOpBrId") = ""
                .Item("HddnBusdt") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                nwRowBnkCrdCommParam = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(nwRowBnkCrdCommParam)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""

                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' The task row is only created here, not blanked. ProcClearOMTaskDS runs next, after
            ' the row is known to exist.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim nwRowTask As DataRow
                nwRowTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(nwRowTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Non-key and key controls are always switched in opposite directions. For example,
    ''' ShwNonKeyflds = True on a non-child page enables the non-key controls, disables the key
    ''' controls and focuses the first non-key control. False does the reverse and focuses TXTSI_No.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page all four parent-form control groups are disabled whatever the flag
            ' says.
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

            ' The page's own controls follow the flag in every case, including on a child page.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnFocusToFirstKCtl()
        Try
            ' Both branches behave the same: focus goes to TXTSI_No only if it is enabled,
            ' otherwise focus is left where it is.
            If IsChildPage Then

                If TXTSI_No.Enabled Then SetFocus("TXTSI_No")
            Else
                If TXTSI_No.Enabled Then SetFocus("TXTSI_No")
            End If
        Catch
            Throw
        End Try
    End Function
    'Function used to execute the xml values by passing it to objOMan
    Public Function FnExecuteValues()
        ' The order matters. Controls are copied into dsFlds before it is serialised, and the
        ' reply is loaded back before FnExecuteTask reads evTaskName from it.
        Try
            Dim StrRetStatus(1) As String
            FnAssignToDataset()
            ' evDateTime becomes the date in Global_asax.DateFormat, two spaces, then TimeOfDay
            ' text such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The returned array holds the status string in element 0 and the reply XML in element
            ' 1.
            StrRetStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRetStatus(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    'Purpose: Function used to call print function
    Public Function FnPrintValues()
        ' Makes the same FnSetToDB round trip as FnExecuteValues. It differs only in the name of
        ' the function that carries the status back.
        Try
            Dim StrRetStatus(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrRetStatus(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    'Purpose: Function used to call client events at various actions

    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        ' Sends the dataset together with the control name and event name to FnCallFrmUIEvent. The
        ' String() cast requires the reply to be a string array, with the result in element 0 and
        ' XML in element 1.
        Try
            Dim strval() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strval = CType(objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride), String())
            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' The result is assigned and tasks are run only inside this test. When the test fails,
            ' the function returns Nothing.
            If Not IsDBNull(strval) Then
                FnUIEventRtnFuncs = strval(0)
                FnExecuteTask(False)
            End If
        Catch
            Throw
        End Try
    End Function
    'Purpose: Function used to initialize some functions at the time of loading
    Public Function FnPageInitFuncs() As String
        ' Unlike the other actions, this does not call FnAssignToDataset first, so dsFlds is sent
        ' exactly as it stands at load time.
        Try
            Dim StrRetFuncs(1) As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetFuncs = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetFuncs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrRetFuncs(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits Value on "|". With a function name, Value "A|B" and FnName "FnExecuteTasks" give
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');".
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim tmpStr As String
        Try
            Dim strSplit() As String = Split(Value, "|")
            Dim i As Integer
            For i = 0 To strSplit.Length - 1
                If FnName <> "" Then
                    tmpStr = tmpStr & FnName & "('" & strSplit(i) & "');"
                Else
                    ' With an empty FnName each piece is passed to FnExeCuteServerTasks instead,
                    ' and the function returns Nothing because tmpStr is never assigned.
                    FnExeCuteServerTasks(strSplit(i))
                End If
            Next
            Return tmpStr
        Catch
            Throw
        End Try
    End Function
    'Purpose: Funtion used to exceute task (both client and server side)
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        ' Runs twice over the same task list: first as client script, then as a server pass.
        ' Nothing happens when evTaskName is empty.
        Try
            Dim StrClientTask As String

            ' The task string is kept in ViewState, so it travels with the page between requests.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                StrClientTask = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Separate startup-script keys let a regular call and an IsFromPB call each
                ' register a script in the same request. A repeated registration under the same
                ' key is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrClientTask)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrClientTask)
                End If
                ' An empty function name switches FnSplitTaskGrp to its server-side branch.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
    'Purpose:Funtion used to define captions of all the controls at the time of loading
    Public Function FnXMLforCaption() As String
        ' Returns fixed XML in which each Table entry maps a PageCtlName to its display caption,
        ' for example SI_No to "Serial No". PGCaption supplies the page heading. A new field needs
        ' its own entry here to get a caption.
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>Address</PageCtlName>    <PageCtlCaption>Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMOUNT_Applied</PageCtlName>    <PageCtlCaption>AMOUNT Applied</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMOUNT_Recommended</PageCtlName>    <PageCtlCaption>AMOUNT Recommended</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Amount_Sanctioned</PageCtlName>    <PageCtlCaption>Amount Sanctioned</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BCSReceivedOn</PageCtlName>    <PageCtlCaption>BCS Received On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch_ID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Customer_ID</PageCtlName>    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Despatch</PageCtlName>    <PageCtlCaption>Date Of Despatch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Query_Raised</PageCtlName>    <PageCtlCaption>Date Of Query Raised</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_RemainderBCS</PageCtlName>    <PageCtlCaption>Date Of RemainderBCS</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_RemainderEUC</PageCtlName>    <PageCtlCaption>Date Of RemainderEUC</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Reply_Received</PageCtlName>    <PageCtlCaption>Date Of Reply Received</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Sanction</PageCtlName>    <PageCtlCaption>Date Of Sanction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Date_Of_Receipt</PageCtlName>    <PageCtlCaption>Date Of Receipt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EMP_Name</PageCtlName>    <PageCtlCaption>Employee Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EMP_No</PageCtlName>    <PageCtlCaption>Employee No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EUCReceivedOn</PageCtlName>    <PageCtlCaption>EUC Received On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HddnBusdt</PageCtlName>    <PageCtlCaption>Hidden Busn</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNOpBrId</PageCtlName>    <PageCtlCaption>HDNOpBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LoanAccNo</PageCtlName>    <PageCtlCaption>Loan Acc No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Member_No</PageCtlName>    <PageCtlCaption>Member No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Loan Application Master</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Product_ID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Pupose_Of_Loan</PageCtlName>    <PageCtlCaption>Purpose Of Loan</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Query_Raised</PageCtlName>    <PageCtlCaption>Query_Raised</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Reply_Received</PageCtlName>    <PageCtlCaption>Reply Received</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Sanction_Authority</PageCtlName>    <PageCtlCaption>Sanction Authority</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Sector_Code_No</PageCtlName>    <PageCtlCaption>Sector Code No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>Serial No</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives one task name at a time from the server pass in FnExecuteTask. Its body takes no
    ''' action.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        End Function

#End Region


End Class
