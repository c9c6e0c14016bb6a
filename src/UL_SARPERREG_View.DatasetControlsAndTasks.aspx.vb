' The page moves one register record between its web controls and the shared dataset dsFlds, and
' sends that dataset to a server-side object for saving, printing, UI events and page start-up.
' FnAssignToDataset copies the text boxes and hidden fields into row 0 of CRT_tSARFPERREG and
' TBLCONTROLDEF, and FnRetriveFromDs copies them back and also fills the status labels. Each
' round-trip method serialises dsFlds through objXmlMsg, passes the XML to objOMan, reloads the
' reply into dsFlds and then calls FnExecuteTask. FnExecuteTask turns the evTaskName column into
' client script and server task calls. The fill and clear methods add an empty row to a table that
' has none, because each of them then addresses row 0.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDBCom.DBConnect
Imports System.Data
Imports SSDBCom.SSDBServices
Imports System.Math
Imports System.DBNull
Imports System.String
Imports System
Imports System.Web
Partial Class UL_SARPERREG_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies the screen into the dataset so the next serialisation sees what the user typed. Each
    ''' column receives the raw Text of its box, so an empty box becomes an empty string rather than
    ''' DBNull. The round-trip methods call this before they serialise, except FnPageInitFuncs.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            ' NewRow gives a row with the table's schema, and adding it guarantees that Rows(0)
            ' below exists. When a table holds several rows, only the first one is ever written.
            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(dr)
            End If
            With dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
                .Item("SI_No") = CType(TXTSI_No, TextBox).Text.ToString
                .Item("BDPSanRef") = CType(TXTBDPSanRef, TextBox).Text.ToString
                .Item("Branch_ID") = CType(TXTBranch_ID, TextBox).Text.ToString
                .Item("Nam_Of_Product") = CType(TXTNam_Of_Product, TextBox).Text.ToString
                .Item("AccNo") = CType(TXTAccNo, TextBox).Text.ToString
                .Item("Nam_Of_Borrower") = CType(TXTNam_Of_Borrower, TextBox).Text.ToString
                .Item("Loan_Amt_Sanctioned") = CType(TXTLoan_Amt_Sanctioned, TextBox).Text.ToString
                .Item("As_On_Date") = CType(TXTAs_On_Date, TextBox).Text.ToString
                .Item("Pre_Dues") = CType(TXTPre_Dues, TextBox).Text.ToString
                .Item("Int_Pen_Total") = CType(TXTInt_Pen_Total, TextBox).Text.ToString
                .Item("Dat_Of_ForClosure") = CType(TXTDat_Of_ForClosure, TextBox).Text.ToString
                .Item("Dat_Of_Ho_Per") = CType(TXTDat_Of_Ho_Per, TextBox).Text.ToString
                .Item("Dat_Of_Handle_LAD") = CType(TXTDat_Of_Handle_LAD, TextBox).Text.ToString
                .Item("OriginalFile") = CType(TXTOriginalFile, TextBox).Text.ToString
                .Item("Remarks") = CType(TXTRemarks, TextBox).Text.ToString
            End With

            ' The four hidden-field values travel in the dataset next to the record, so they go to
            ' the server and come back on every round trip.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            ' TBLOMTASK only gets a placeholder row here. Its contents are left to
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAssignToDataset: it shows the status columns in the labels and then pushes row
    ''' 0 of each table back into the controls. It is meant to run after a reply has been loaded
    ''' into dsFlds.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(dr)
            End If
            With dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
                ' Each cell passes through FnChkDBNull with the type name "String" before the
                ' cast. This means FnChkDBNull, not CType, decides how a DBNull cell reaches the
                ' text box.
                CType(TXTSI_No, TextBox).Text = CType(FnChkDBNull(.Item("SI_No"), "String"), String)
                CType(TXTBDPSanRef, TextBox).Text = CType(FnChkDBNull(.Item("BDPSanRef"), "String"), String)
                CType(TXTBranch_ID, TextBox).Text = CType(FnChkDBNull(.Item("Branch_ID"), "String"), String)
                CType(TXTNam_Of_Product, TextBox).Text = CType(FnChkDBNull(.Item("Nam_Of_Product"), "String"), String)
                CType(TXTAccNo, TextBox).Text = CType(FnChkDBNull(.Item("AccNo"), "String"), String)
                CType(TXTNam_Of_Borrower, TextBox).Text = CType(FnChkDBNull(.Item("Nam_Of_Borrower"), "String"), String)
                CType(TXTLoan_Amt_Sanctioned, TextBox).Text = CType(FnChkDBNull(.Item("Loan_Amt_Sanctioned"), "String"), String)
                CType(TXTAs_On_Date, TextBox).Text = CType(FnChkDBNull(.Item("As_On_Date"), "String"), String)
                CType(TXTPre_Dues, TextBox).Text = CType(FnChkDBNull(.Item("Pre_Dues"), "String"), String)
                CType(TXTInt_Pen_Total, TextBox).Text = CType(FnChkDBNull(.Item("Int_Pen_Total"), "String"), String)
                CType(TXTDat_Of_ForClosure, TextBox).Text = CType(FnChkDBNull(.Item("Dat_Of_ForClosure"), "String"), String)
                CType(TXTDat_Of_Ho_Per, TextBox).Text = CType(FnChkDBNull(.Item("Dat_Of_Ho_Per"), "String"), String)
                CType(TXTDat_Of_Handle_LAD, TextBox).Text = CType(FnChkDBNull(.Item("Dat_Of_Handle_LAD"), "String"), String)
                ' Only OriginalFile and Remarks go through the Encoder's Decode on the way to the
                ' screen. FnAssignToDataset writes both boxes back as their text stands.
                CType(TXTOriginalFile, TextBox).Text = New WELNONOFRW.FRW.TTDeveloper.Encoder().Decode(CType(FnChkDBNull(.Item("OriginalFile"), "String"), String))
                CType(TXTRemarks, TextBox).Text = New WELNONOFRW.FRW.TTDeveloper.Encoder().Decode(CType(FnChkDBNull(.Item("Remarks"), "String"), String))
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CType(FnChkDBNull(.Item("HDU_PK_ID"), "String"), String)
                HDN_URL.Value = CType(FnChkDBNull(.Item("URL"), "String"), String)
                HdnDynTlBrChange.Value = CType(FnChkDBNull(.Item("DynTlBrChange"), "String"), String)
                HDNDisableAll.Value = CType(FnChkDBNull(.Item("DisableAll"), "String"), String)
            End With

            ' The placeholder row must exist before FnGetOMTaskGroup reads the task table from the
            ' dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            FnGetOMTaskGroup(dsFlds)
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
    ''' Clears only what is on screen and leaves dsFlds unchanged; FnClearDataset is the dataset
    ''' counterpart. The four hidden fields are emptied too, so the values they carry are lost until
    ''' the next FnRetriveFromDs.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            CType(TXTSI_No, TextBox).Text = ""
            CType(TXTBDPSanRef, TextBox).Text = ""
            CType(TXTBranch_ID, TextBox).Text = ""
            CType(TXTNam_Of_Product, TextBox).Text = ""
            CType(TXTAccNo, TextBox).Text = ""
            CType(TXTNam_Of_Borrower, TextBox).Text = ""
            CType(TXTLoan_Amt_Sanctioned, TextBox).Text = ""
            CType(TXTAs_On_Date, TextBox).Text = ""
            CType(TXTPre_Dues, TextBox).Text = ""
            CType(TXTInt_Pen_Total, TextBox).Text = ""
            CType(TXTDat_Of_ForClosure, TextBox).Text = ""
            CType(TXTDat_Of_Ho_Per, TextBox).Text = ""
            CType(TXTDat_Of_Handle_LAD, TextBox).Text = ""
            CType(TXTOriginalFile, TextBox).Text = ""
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
    ''' Focus is set on TXTSI_No only while that box is enabled, and both IsChildPage branches do
    ''' the same thing.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                If CType(TXTSI_No, TextBox).Enabled Then SetFocus("TXTSI_No")
            Else
                If CType(TXTSI_No, TextBox).Enabled Then SetFocus("TXTSI_No")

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
    ''' All fifteen record text boxes switch together. The hidden fields are not touched, because
    ''' they are never user-editable.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTSI_No, TextBox).Enabled = Enabled
            CType(TXTBDPSanRef, TextBox).Enabled = Enabled
            CType(TXTBranch_ID, TextBox).Enabled = Enabled
            CType(TXTNam_Of_Product, TextBox).Enabled = Enabled
            CType(TXTAccNo, TextBox).Enabled = Enabled
            CType(TXTNam_Of_Borrower, TextBox).Enabled = Enabled
            CType(TXTLoan_Amt_Sanctioned, TextBox).Enabled = Enabled
            CType(TXTAs_On_Date, TextBox).Enabled = Enabled
            CType(TXTPre_Dues, TextBox).Enabled = Enabled
            CType(TXTInt_Pen_Total, TextBox).Enabled = Enabled
            CType(TXTDat_Of_ForClosure, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Ho_Per, TextBox).Enabled = Enabled
            CType(TXTDat_Of_Handle_LAD, TextBox).Enabled = Enabled
            CType(TXTOriginalFile, TextBox).Enabled = Enabled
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
    ''' With SetXml True, the named cell of row 0 of the named table is copied into Hdnxml; with
    ''' False, nothing happens. Unlike the fill methods, it does not add a missing row, so the table
    ''' must already hold one.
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
    ''' Mirrors FnAssignToDataset but writes empty strings into every column. Cleared cells
    ''' therefore hold "" rather than DBNull, and FnRetriveFromDs shows them as empty boxes.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            If dsFlds.Tables("CRT_tSARFPERREG").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("CRT_tSARFPERREG").NewRow
                dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(dr)
            End If
            With dsFlds.Tables("CRT_tSARFPERREG").Rows(0)
                .Item("SI_No") = ""
                .Item("BDPSanRef") = ""
                .Item("Branch_ID") = ""
                .Item("Nam_Of_Product") = ""
                .Item("AccNo") = ""
                .Item("Nam_Of_Borrower") = ""
                .Item("Loan_Amt_Sanctioned") = ""
                .Item("As_On_Date") = ""
                .Item("Pre_Dues") = ""
                .Item("Int_Pen_Total") = ""
                .Item("Dat_Of_ForClosure") = ""
                .Item("Dat_Of_Ho_Per") = ""
                .Item("Dat_Of_Handle_LAD") = ""
                .Item("OriginalFile") = ""
                .Item("Remarks") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' On a child page the parent form's controls are always disabled, whatever the flag says.
    ''' Otherwise they follow ShwNonKeyflds like this page's own controls. Focus moves only when
    ''' fields are being shown, because FnFocusToFirstCtl skips a disabled box anyway.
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
    ''' Save path: sync the screen, stamp the time, send the dataset through FnSetToDB, reload the
    ''' reply, then run the tasks it names. The first element of the returned array is this
    ''' function's result.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrEntVar() As String
            FnAssignToDataset()
            ' evDateTime is today's date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString. For example, the time part reads 14:05:30.1234567 when
            ' fractional seconds are present.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnSetToDB returns a string array: element 1 is the reply XML reloaded below, and
            ' element 0 is the status handed back to the caller.
            StrEntVar = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Loading the reply into dsFlds replaces the values just sent, so anything the server
            ' changed, including evTaskName, is what FnExecuteTask reads next.
            objXmlMsg.FuncGetXMLString(StrEntVar(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrEntVar(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnExecuteValues. The two-element array declared here is replaced by the
    ''' array that FnSetToDB returns.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim StrEntVar(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrEntVar = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrEntVar(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrEntVar(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same round trip, but through FnCallFrmUIEvent, which also receives the control name and
    ''' event name that raised it. The server's element 0 is returned as a String.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrEntVar() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrEntVar = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrEntVar(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrEntVar(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Skips FnAssignToDataset, so the dataset is sent as it stands, before any screen values are
    ''' copied into it.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrEntVar() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrEntVar = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrEntVar(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrEntVar(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|" separated task list. When FnName is given it returns script text: for "A|B"
    ''' with FnExecuteTasks it gives FnExecuteTasks('A');FnExecuteTasks('B');. When FnName is empty
    ''' it returns nothing and calls FnExeCuteServerTasks once for each piece.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim Values() As String
            Dim ContLength, i As Int32
            Values = Strings.Split(Value, "|")
            ContLength = Values.Length - 1
            For i = 0 To ContLength
                If FnName <> "" Then
                    ' The function result starts as Nothing, which VB treats as an empty string in
                    ' concatenation, so the first piece needs no special case.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & Values(i) & "');"
                Else
                    FnExeCuteServerTasks(Values(i))
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the tasks named in evTaskName twice over: once as client script registered for the
    ''' page, and once through the server-side task hook.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try

            ' The task list is stored in ViewState, so it persists with the page's view state.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim fnStr As String
            ' Nothing and "" both count as no task here, so an empty list registers no script and
            ' calls no server task.
            If ViewState("ScrTaskName") <> "" Then
                fnStr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    ' Two different script keys let a postback-driven call and a normal call each
                    ' register a block in the same request. A second registration under the same
                    ' key would be ignored.
                    RegisterStartupScript("ExecuteTask", fnStr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", fnStr)
                End If
                ' Second pass with an empty function name, so the same task list now drives
                ' FnExeCuteServerTasks.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML map from control name to display caption, with one Table element per
    ''' field, in alphabetical order of name. The PGCaption entry has no matching text box and holds
    ''' the page title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AccNo</PageCtlName>    <PageCtlCaption>Account No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>As_On_Date</PageCtlName>    <PageCtlCaption>As On Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BDPSanRef</PageCtlName>    <PageCtlCaption>BDP Sanction Reference</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Branch_ID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_ForClosure</PageCtlName>    <PageCtlCaption>Date Of ForClosure</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Handle_LAD</PageCtlName>    <PageCtlCaption>Date Of Handle LAD</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Dat_Of_Ho_Per</PageCtlName>    <PageCtlCaption>Date Of Ho Permission</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Int_Pen_Total</PageCtlName>    <PageCtlCaption>Interest Penalty Total</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Loan_Amt_Sanctioned</PageCtlName>    <PageCtlCaption>Loan Amount Sanctioned</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Nam_Of_Borrower</PageCtlName>    <PageCtlCaption>Name Of Borrower</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Nam_Of_Product</PageCtlName>    <PageCtlCaption>Name Of Product</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OriginalFile</PageCtlName>    <PageCtlCaption>Original File</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>SARFAESI Permission Register</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Pre_Dues</PageCtlName>    <PageCtlCaption>Pre Dues</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>Serial No</PageCtlCaption>  </Table></DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives each task name that FnSplitTaskGrp splits off when it is called without a script
    ''' function name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
