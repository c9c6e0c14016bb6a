Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four pipe-separated parts from the MID, SCR, MPT and ACR query
    ''' keys. Each part comes from the query string when that key is non-empty. Otherwise it comes
    ''' from the matching position of the previous hidden value, so postbacks without the query
    ''' string keep the parts.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim TlBrTxt As String
            ' The old hidden value is copied first because HdnPageQryStrVal is overwritten part by
            ' part below, while the fallbacks still need the old parts.
            TlBrTxt = HdnPageQryStrVal.Value
            ' A missing key yields Nothing, which VB string comparison treats as equal to "".
            ' Absent and empty keys therefore both fall back to the old value.
            If Not (CStr(Request.QueryString("MID")) = "") Then
                HdnPageQryStrVal.Value = CStr(Request.QueryString("MID")) & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(TlBrTxt, 1) & "|"
            End If
            If Not (CStr(Request.QueryString("SCR")) = "") Then
                HdnPageQryStrVal.Value &= CStr(Request.QueryString("SCR")) & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(TlBrTxt, 2) & "|"
            End If
            If Not (CStr(Request.QueryString("MPT")) = "") Then
                HdnPageQryStrVal.Value &= CStr(Request.QueryString("MPT")) & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(TlBrTxt, 3) & "|"
            End If
            If Not (CStr(Request.QueryString("ACR")) = "") Then
                ' The fourth part is appended without a trailing pipe, so the value has exactly
                ' three separators.
                HdnPageQryStrVal.Value &= CStr(Request.QueryString("ACR"))
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(TlBrTxt, 4)
            End If
            ' HdnStrTag is overwritten only when part 4 is non-empty. Otherwise any earlier tag is
            ' kept.
            If Not (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "") Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
        Catch
            ' Catch/Throw rethrows the original exception unchanged, as in every helper here. The
            ' event handlers are the ones that publish the error and redirect.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps Checked to "Y" or "N". Ctrl is typed Object, so Checked is resolved late-bound at run
    ''' time, and a control without that property raises an exception.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then Return "Y"
            Return "N"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Inverse of FnRtnBlnValue. Only exactly "Y" checks the control; any other value, including
    ''' "y" or "", unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked() = True
            Else
                Ctrl.Checked() = False
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Normalizes a value read from a DataRow. The type name is trimmed and matched
    ''' case-insensitively. DBNull becomes "" for "String" and 0 for Int16, Int32, Int64 or Double;
    ''' any other type name leaves the value unchanged at this step.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case Is = UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case Is = UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            strValue = Replace(strValue, Chr(13) & Chr(10), "") 'OM uses the chars inside <![CDATA[   ]]> to validate frmProcCheck and all
            ' The CRLF pair is removed first, then any lone CR or LF. For example, "a" CR LF "b"
            ' and "a" CR "b" both become "ab".
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            ' The result passes through Replace and Trim, so it is a string even for numeric
            ' input. For example, a DBNull Double comes back as "0", which FnRetriveFromDs writes
            ' into an amount box.
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets IsChildPage from the CHILD query key. A missing key gives False, "YES" gives True and
    ''' "NO" gives False; any other value leaves IsChildPage as it already was. The result is then
    ''' kept in ViewState.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Applies an action that a calling screen left in session. The session keys are built from
    ''' part 2 of HdnPageQryStrVal, the SCR value. Both the PrntTlBarAXN and CALLED entries must
    ''' exist. The first becomes evOprtnTag, and the second is parsed by ProcRetKeyFldValFrmSes to
    ''' fill the loan ID and set the toolbar mode.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrMnuId As String
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrMnuId & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrMnuId & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", CStr(Session(StrMnuId & "PrntTlBarAXN")), False)
                    Call ProcRetKeyFldValFrmSes(CStr(Session(StrMnuId & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns each TBLOMTASK row into one line calling FnTaskGroupsProp with the control name and
    ''' its enable, visible, readonly, rowhide and clear flags. Rows with an empty CTLID are
    ''' skipped. The flags are lowercased, while the control name and focus target keep their case.
    ''' For example, CTLID TXTName with ENABLE N and VISIBLE Y gives
    ''' FnTaskGroupsProp('TXTName','n','y','','','').
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim CtlCnt As Integer
            CtlCnt = dsFlds.Tables("TBLOMTASK").Rows.Count
            Dim StrScript As String
            Dim i As Integer
            For i = 0 To CtlCnt - 1
                Dim StrCtlName As String
                Dim StrVisible As String
                Dim StrEnable As String
                Dim StrReadOnly As String
                Dim StrRowHide As String
                Dim StrMultGrpCtl As String
                Dim StrClearCtl As String
                Dim StrFocToCtrl As String
                Dim TblDtRow As DataRow
                TblDtRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                StrCtlName = ""
                StrCtlName = Trim(FnChkDBNull(TblDtRow("CTLID"), "String"))
                StrEnable = LCase(Trim(FnChkDBNull(TblDtRow("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(TblDtRow("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(TblDtRow("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(TblDtRow("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(TblDtRow("CLEARCTL"), "String")))
                StrFocToCtrl = Trim(FnChkDBNull(TblDtRow("FOCUSTOCTRL"), "String"))
                If Not StrCtlName = "" Then
                    StrScript += "FnTaskGroupsProp('" & StrCtlName & "','" & StrEnable & "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    ' A non-empty FOCUSTOCTRL is kept in ViewState. When several rows name one,
                    ' the last such row wins.
                    If Not StrFocToCtrl = "" Then ViewState("FocusToCtrl") = StrFocToCtrl
                End If
                TblDtRow = Nothing
            Next
            ' When no row has a CTLID, StrScript is never assigned and Nothing is returned.
            ' FnGetOMTaskGroup compares the result with "", which treats Nothing as empty.
            Return StrScript
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Registers the task-group script built from TBLOMTASK and keeps a copy in
    ''' ViewState("OMTaskGroup"). The Boolean passed to ProcRegStartOMTask tells it whether an
    ''' "OMTask" startup script was already registered in this request. An empty script registers
    ''' nothing and leaves focus alone.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTasksScript As String
            StrOMTasksScript = FnOMTaskGroupsProp(dsFlds)
            If Not (StrOMTasksScript = "") Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTasksScript
                    Call ProcRegStartOMTask(StrOMTasksScript, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTasksScript
                    Call ProcRegStartOMTask(StrOMTasksScript, True)
                End If
                ' Focus moves to the control named in ViewState("FocusToCtrl"). That value
                ' persists across postbacks, so a target stored by an earlier request is still
                ' applied.
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the caption for StrName in a caption document shaped like FnXMLforCaption's output,
    ''' and returns the caption to show. If ResValue is empty, or no Table has that PageCtlName, the
    ''' document is unchanged and strCaptn is returned. Otherwise the first PageCtlCaption of that
    ''' Table receives ResValue. For example, StrName "LonAmt" with ResValue "Amount" turns "Loan
    ''' Amount" into "Amount" and returns "Amount".
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnCaptnAsgnd As Boolean
            Dim StrQry, strrtn As String
            Dim ListNodes As XmlNodeList
            Dim OBJNOD As XmlNode
            blnCaptnAsgnd = False
            If Not (ResValue = vbNullString) Then
                ' StrName is placed inside a single-quoted XPath literal. A name containing a
                ' single quote would not form a valid predicate.
                StrQry = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                OBJNOD = xmlDoc.SelectSingleNode(StrQry)
                If Not IsNothing(OBJNOD) Then
                    ListNodes = OBJNOD.ParentNode.SelectNodes("PageCtlCaption")
                    If ListNodes.Count > 0 Then
                        ListNodes.Item(0).InnerText = ResValue
                        blnCaptnAsgnd = True
                    End If
                End If
            End If
            If blnCaptnAsgnd = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies session values the service asked for into Session. evOMSessionValue holds
    ''' comma-separated name|value pairs; for example, "A|1,B|2" sets Session("A") to "1" and
    ''' Session("B") to "2".
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim StrSessionVars() As String
            Dim StrValSplit() As String
            Dim Cnt As Integer
            If FnRtnColValue("evOMSessionValue") <> "" Then
                StrSessionVars = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For Cnt = 0 To StrSessionVars.Length - 1
                    If Not StrSessionVars(Cnt) = "" Then
                        ReDim StrValSplit(2)
                        StrValSplit = FnSplit(StrSessionVars(Cnt), "|")
                        ' Entries with an empty name, or with no pipe, are skipped. Text after a
                        ' second pipe in an entry is ignored.
                        If Not StrValSplit(0) = "" AndAlso StrValSplit.Length > 1 Then Session(StrValSplit(0)) = StrValSplit(1)
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over VB Split. An empty Value gives a one-element array holding "", so callers
    ''' check elements for "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Dim srings() As String
        Try
            srings = Split(Value, Splitter)
            Return srings
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Moves a pending dynamic-toolbar change between the HdnDynTlBrChange field and
    ''' ViewState("DynTlBar"). The part before the first # names a toolbar mode and is compared with
    ''' ToolTxt.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrDynToolBar As String()
            Dim StrCurrToolBar As String
            Dim DynTlBarArr As String()
            ' On a normal pass, a change for a different mode is parked in ViewState and the field
            ' is cleared. For example, "V#..." while ToolTxt is "M" is parked. After an error
            ' message, a parked change whose mode matches ToolTxt is restored to the field and the
            ' ViewState entry is cleared.
            If IsFrmErrMsg = False Then
                If Not (HdnDynTlBrChange.Value = "") Then
                    DynTlBarArr = Split(HdnDynTlBrChange.Value, "#")
                    If Not DynTlBarArr(0) = ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    StrDynToolBar = Split(ViewState("DynTlBar"), "#")
                    If (StrDynToolBar(0) = ToolTxt.Value) Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the first letter of the operation tag in Session("ParentPgAction"). The tag comes
    ''' from ViewState("OprtnTagTemp") when that is set, otherwise from evOprtnTag. A tag starting
    ''' with "G" is stored as "N". For example, "GX" gives "N" and "MOD" gives "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Restores the toolbar mode. Screen type "V" forces "V"; otherwise the action saved by
    ''' FnAsgnSessionVar is used. The mode is then written to evOprtnTag, and the controls are
    ''' copied into dsFlds.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
            Exit Function
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Save round trip. The controls are copied into dsFlds and the time is stamped. The serialized
    ''' XML goes to FnSetToDB, and reply element 1 is read back into ColnEntVar and dsFlds. Element
    ''' 0 is returned as the status.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' blnAllowOverride is passed through CStr here. The fetch, delete, execute and print
            ' calls pass the Boolean itself.
            RtnEnt = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnSaveValues = RtnEnt(0)
            ' Session values and tasks are applied only after FuncGetXMLString has processed the
            ' reply, so they act on values from this round trip.
            FnAssgnSessValFrmOM()
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetch round trip with the same steps as FnSaveValues, using FnFetchFrmDB. Like the save, it
    ''' also applies evOMSessionValue to Session.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnRetValues = RtnEnt(0)
            FnAssgnSessValFrmOM()
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the same FnFetchFrmDB sequence as FnRetValues, but without copying evOMSessionValue
    ''' into Session. FnGetHistoryValues and FnGetDraftValues below repeat this exact sequence.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnGetUnauthorised = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnGetUnauthorised. Any difference in result can only come from the values
    ''' already in the dataset or entity values when it is called.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnGetHistoryValues = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnGetUnauthorised, returning element 0 of the FnFetchFrmDB reply.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnGetDraftValues = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Delete round trip through FnDeleteFrmDB. It reads the reply back and runs tasks, but does
    ''' not apply session values.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            FnDeleteValues = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds dsFlds with DataSetName DETAIL and four tables, each with one row.
    ''' CRT_tLoanMasterStaff holds the form fields, TBLCONTROL the operating branch, TBLCONTROLDEF
    ''' hidden page settings, and TBLOMTASK per-control properties. FnAssignToDataset,
    ''' FnRetriveFromDs and FnClearDataset all address columns by these exact names.
    ''' </summary>
    Public Function FnInitDataset() As Object
        Try
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            Dim dtrow As DataRow
            Dim dtCol As DataColumnCollection
            Dim strTableName As String
            strTableName = "CRT_tLoanMasterStaff"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            ' The row is added before the columns exist. Columns added afterwards give that row
            ' DBNull values until FnAssignToDataset fills them, and readers pass values through
            ' FnChkDBNull.
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("LonID", Type.GetType("System.String"))
                .Add("LonType", Type.GetType("System.String"))
                .Add("DLonType", Type.GetType("System.String"))
                .Add("LonAcctNo", Type.GetType("System.String"))
                .Add("LSONo", Type.GetType("System.String"))
                .Add("LSONUM", Type.GetType("System.String"))
                .Add("LSODte", Type.GetType("System.String"))
                .Add("Name", Type.GetType("System.String"))
                ' LonAmt, PrinInstAmt and IntInstAmt are the only Double columns; every other
                ' column holds strings.
                .Add("LonAmt", Type.GetType("System.Double"))
                .Add("LonDte", Type.GetType("System.String"))
                .Add("LonExpyDte", Type.GetType("System.String"))
                .Add("VehType", Type.GetType("System.String"))
                .Add("RecType", Type.GetType("System.String"))
                .Add("RepayPerd", Type.GetType("System.String"))
                .Add("PrinRecPerdYrs", Type.GetType("System.String"))
                .Add("PrinRecPerdMnths", Type.GetType("System.String"))
                .Add("PrinRecPerdDays", Type.GetType("System.String"))
                .Add("PrinInstAmt", Type.GetType("System.Double"))
                .Add("PrinRecStrtDte", Type.GetType("System.String"))
                .Add("IntRecPerd", Type.GetType("System.String"))
                .Add("IntInstAmt", Type.GetType("System.Double"))
                .Add("IntRecStrtDte", Type.GetType("System.String"))
                .Add("MoratPrdMnth", Type.GetType("System.String"))
                .Add("MoratPrdDays", Type.GetType("System.String"))
                .Add("ROI", Type.GetType("System.String"))
                .Add("IntParam", Type.GetType("System.String"))
                .Add("BrName", Type.GetType("System.String"))
                .Add("Street", Type.GetType("System.String"))
                .Add("City", Type.GetType("System.String"))
                .Add("State", Type.GetType("System.String"))
                .Add("Pincode", Type.GetType("System.String"))
                .Add("Phone", Type.GetType("System.String"))
                .Add("Remarks", Type.GetType("System.String"))
            End With
            strTableName = "TBLCONTROL"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("Oprbrid", Type.GetType("System.String"))
            End With
            strTableName = "TBLCONTROLDEF"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            strTableName = "TBLOMTASK"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies every form control into row 0 of each table, adding the row first when a table is
    ''' empty. The three amount columns take NumericValue rather than Text. Remarks is stored
    ''' encoded through objEncoder and decoded again in FnRetriveFromDs.
    ''' </summary>
    Public Function FnAssignToDataset() As Object
        Try
            Dim dtrow As DataRow
            If dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tLoanMasterStaff").NewRow
                dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("CRT_tLoanMasterStaff").Rows(0)
                .Item("LonID") = TXTLonID.Text.ToString()
                .Item("LonType") = TXTLonType.Text.ToString()
                .Item("DLonType") = DTXTLonType.Text.ToString()
                .Item("LonAcctNo") = TXTLonAcctNo.Text.ToString()
                .Item("LSONo") = TXTLSONo.Text.ToString()
                .Item("LSONUM") = TXTLSONUM.Text.ToString()
                .Item("LSODte") = TTDLSODte.Text.ToString()
                .Item("Name") = TXTName.Text.ToString()
                .Item("LonAmt") = TTNLonAmt.NumericValue
                .Item("LonDte") = TTDLonDte.Text.ToString()
                .Item("LonExpyDte") = TTDLonExpyDte.Text.ToString()
                ' SelectedItem is read directly. Once FnFillcombo has loaded the list, the
                ' placeholder makes an item available, and choosing nothing stores "".
                .Item("VehType") = CBOVehType.SelectedItem.Value.ToString()
                .Item("RecType") = CBORecType.SelectedItem.Value.ToString()
                .Item("RepayPerd") = TXTRepayPerd.Text.ToString()
                .Item("PrinRecPerdYrs") = TXTPrinRecPerdYrs.Text.ToString()
                .Item("PrinRecPerdMnths") = TXTPrinRecPerdMnths.Text.ToString()
                .Item("PrinRecPerdDays") = TXTPrinRecPerdDays.Text.ToString()
                .Item("PrinInstAmt") = TTNPrinInstAmt.NumericValue
                .Item("PrinRecStrtDte") = TTDPrinRecStrtDte.Text.ToString()
                .Item("IntRecPerd") = TXTIntRecPerd.Text.ToString()
                .Item("IntInstAmt") = TTNIntInstAmt.NumericValue
                .Item("IntRecStrtDte") = TTDIntRecStrtDte.Text.ToString()
                .Item("MoratPrdMnth") = TXTMoratPrdMnth.Text.ToString()
                .Item("MoratPrdDays") = TXTMoratPrdDays.Text.ToString()
                .Item("ROI") = HDNROI.Value.ToString()
                .Item("IntParam") = HDNIntParam.Value.ToString()
                .Item("BrName") = TXTBrName.Text.ToString()
                .Item("Street") = TXTStreet.Text.ToString()
                .Item("City") = TXTCity.Text.ToString()
                .Item("State") = TXTState.Text.ToString()
                .Item("Pincode") = TXTPincode.Text.ToString()
                .Item("Phone") = TXTPhone.Text.ToString()
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("Oprbrid") = HDNOprbrid.Value.ToString()
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' TBLOMTASK is given a row before ProcClearOMTaskDS receives the dataset.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAssignToDataset. The record-status values go to the status-bar elements, then
    ''' each column of row 0 goes back into its control through FnChkDBNull. A DBNull therefore
    ''' shows as "", or as "0" for the amount boxes.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dtrow As DataRow
            If dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("CRT_tLoanMasterStaff").NewRow
                dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("CRT_tLoanMasterStaff").Rows(0)
                TXTLonID.Text = CStr(FnChkDBNull(.Item("LonID"), "String"))
                TXTLonType.Text = CStr(FnChkDBNull(.Item("LonType"), "String"))
                DTXTLonType.Text = CStr(FnChkDBNull(.Item("DLonType"), "String"))
                TXTLonAcctNo.Text = CStr(FnChkDBNull(.Item("LonAcctNo"), "String"))
                TXTLSONo.Text = CStr(FnChkDBNull(.Item("LSONo"), "String"))
                TXTLSONUM.Text = CStr(FnChkDBNull(.Item("LSONUM"), "String"))
                TTDLSODte.Text = CStr(FnChkDBNull(.Item("LSODte"), "String"))
                TXTName.Text = CStr(FnChkDBNull(.Item("Name"), "String"))
                TTNLonAmt.Text = CStr(FnChkDBNull(.Item("LonAmt"), "Double"))
                TTDLonDte.Text = CStr(FnChkDBNull(.Item("LonDte"), "String"))
                TTDLonExpyDte.Text = CStr(FnChkDBNull(.Item("LonExpyDte"), "String"))
                CBOVehType.ClearSelection()
                ' FindByValue returns Nothing when the stored code is not among the loaded items,
                ' and setting Selected on Nothing raises an exception. Stored codes must therefore
                ' be values FnFillcombo loaded; "" matches the placeholder.
                CBOVehType.Items.FindByValue(FnChkDBNull(.Item("VehType"), "String")).Selected = True
                CBORecType.ClearSelection()
                CBORecType.Items.FindByValue(FnChkDBNull(.Item("RecType"), "String")).Selected = True
                TXTRepayPerd.Text = CStr(FnChkDBNull(.Item("RepayPerd"), "String"))
                TXTPrinRecPerdYrs.Text = CStr(FnChkDBNull(.Item("PrinRecPerdYrs"), "String"))
                TXTPrinRecPerdMnths.Text = CStr(FnChkDBNull(.Item("PrinRecPerdMnths"), "String"))
                TXTPrinRecPerdDays.Text = CStr(FnChkDBNull(.Item("PrinRecPerdDays"), "String"))
                TTNPrinInstAmt.Text = CStr(FnChkDBNull(.Item("PrinInstAmt"), "Double"))
                TTDPrinRecStrtDte.Text = CStr(FnChkDBNull(.Item("PrinRecStrtDte"), "String"))
                TXTIntRecPerd.Text = CStr(FnChkDBNull(.Item("IntRecPerd"), "String"))
                TTNIntInstAmt.Text = CStr(FnChkDBNull(.Item("IntInstAmt"), "Double"))
                TTDIntRecStrtDte.Text = CStr(FnChkDBNull(.Item("IntRecStrtDte"), "String"))
                TXTMoratPrdMnth.Text = CStr(FnChkDBNull(.Item("MoratPrdMnth"), "String"))
                TXTMoratPrdDays.Text = CStr(FnChkDBNull(.Item("MoratPrdDays"), "String"))
                HDNROI.Value = CStr(FnChkDBNull(.Item("ROI"), "String"))
                HDNIntParam.Value = CStr(FnChkDBNull(.Item("IntParam"), "String"))
                TXTBrName.Text = CStr(FnChkDBNull(.Item("BrName"), "String"))
                TXTStreet.Text = CStr(FnChkDBNull(.Item("Street"), "String"))
                TXTCity.Text = CStr(FnChkDBNull(.Item("City"), "String"))
                TXTState.Text = CStr(FnChkDBNull(.Item("State"), "String"))
                TXTPincode.Text = CStr(FnChkDBNull(.Item("Pincode"), "String"))
                TXTPhone.Text = CStr(FnChkDBNull(.Item("Phone"), "String"))
                MULRemarks.Text = objEncoder.Decode(CStr(FnChkDBNull(.Item("Remarks"), "String")))
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The operating branch is taken from Session("evBrId"), not from the Oprbrid
                ' column of the dataset.
                HDNOprbrid.Value = CStr(Session("evBrId"))
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CStr(FnChkDBNull(.Item("HDU_PK_ID"), "String"))
                HDN_URL.Value = CStr(FnChkDBNull(.Item("URL"), "String"))
                HdnDynTlBrChange.Value = CStr(FnChkDBNull(.Item("DynTlBrChange"), "String"))
                HDNDisableAll.Value = CStr(FnChkDBNull(.Item("DisableAll"), "String"))
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' Runs after the controls hold the new values, so the task-group script built from
            ' TBLOMTASK is registered last.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Empties every non-key control and hidden field. TXTLonID is left for FnClearKeyCtls. The
    ''' dropdowns lose their selection but keep their items.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            TXTLonType.Text = ""
            DTXTLonType.Text = ""
            TXTLonAcctNo.Text = ""
            TXTLSONo.Text = ""
            TXTLSONUM.Text = ""
            TTDLSODte.Text = ""
            TXTName.Text = ""
            TTNLonAmt.Text = ""
            TTDLonDte.Text = ""
            TTDLonExpyDte.Text = ""
            CBOVehType.ClearSelection()
            CBORecType.ClearSelection()
            TXTRepayPerd.Text = ""
            TXTPrinRecPerdYrs.Text = ""
            TXTPrinRecPerdMnths.Text = ""
            TXTPrinRecPerdDays.Text = ""
            TTNPrinInstAmt.Text = ""
            TTDPrinRecStrtDte.Text = ""
            TXTIntRecPerd.Text = ""
            TTNIntInstAmt.Text = ""
            TTDIntRecStrtDte.Text = ""
            TXTMoratPrdMnth.Text = ""
            TXTMoratPrdDays.Text = ""
            HDNROI.Value = ""
            HDNIntParam.Value = ""
            TXTBrName.Text = ""
            TXTStreet.Text = ""
            TXTCity.Text = ""
            TXTState.Text = ""
            TXTPincode.Text = ""
            TXTPhone.Text = ""
            MULRemarks.Text = ""
            HDNOprbrid.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearKeyCtls()
        Try
            TXTLonID.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches behave the same: focus moves to TXTLonType only when it is enabled.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TXTLonType.Enabled Then SetFocus("TXTLonType")
            Else
                If TXTLonType.Enabled Then SetFocus("TXTLonType")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables or disables the non-key entry controls. TXTLonID is handled by FnEnableKeyCtls, and
    ''' DTXTLonType and the hidden fields are not touched.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTLonType.Enabled = Enabled
            TXTLonAcctNo.Enabled = Enabled
            TXTLSONo.Enabled = Enabled
            TXTLSONUM.Enabled = Enabled
            TTDLSODte.Enabled = Enabled
            TXTName.Enabled = Enabled
            TTNLonAmt.Enabled = Enabled
            TTDLonDte.Enabled = Enabled
            TTDLonExpyDte.Enabled = Enabled
            CBOVehType.Enabled = Enabled
            CBORecType.Enabled = Enabled
            TXTRepayPerd.Enabled = Enabled
            TXTPrinRecPerdYrs.Enabled = Enabled
            TXTPrinRecPerdMnths.Enabled = Enabled
            TXTPrinRecPerdDays.Enabled = Enabled
            TTNPrinInstAmt.Enabled = Enabled
            TTDPrinRecStrtDte.Enabled = Enabled
            TXTIntRecPerd.Enabled = Enabled
            TTNIntInstAmt.Enabled = Enabled
            TTDIntRecStrtDte.Enabled = Enabled
            TXTMoratPrdMnth.Enabled = Enabled
            TXTMoratPrdDays.Enabled = Enabled
            TXTBrName.Enabled = Enabled
            TXTStreet.Enabled = Enabled
            TXTCity.Enabled = Enabled
            TXTState.Enabled = Enabled
            TXTPincode.Enabled = Enabled
            TXTPhone.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ' BTNInterestRate exposes Disabled rather than Enabled, so the flag is inverted.
            BTNInterestRate.Disabled = Not Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTLonID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables the loan-ID finder and sets its class to "find", or disables it with "finddisabled".
    ''' The old class is removed first, so the attribute ends with one value.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTLonID.Disabled = Not Enabled
            TTFTXTLonID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTLonID.Attributes.Add("Class", "find")
            Else
                TTFTXTLonID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Applies the same enable-and-class switch to the loan-type, account-number and LSO-number
    ''' finders together.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTLonType.Disabled = Not Enabled
            TTFTXTLonAcctNo.Disabled = Not Enabled
            TTFTXTLSONo.Disabled = Not Enabled
            TTFTXTLonType.Attributes.Remove("Class")
            TTFTXTLonAcctNo.Attributes.Remove("Class")
            TTFTXTLSONo.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTLonType.Attributes.Add("Class", "find")
                TTFTXTLonAcctNo.Attributes.Add("Class", "find")
                TTFTXTLSONo.Attributes.Add("Class", "find")
            Else
                TTFTXTLonType.Attributes.Add("Class", "finddisabled")
                TTFTXTLonAcctNo.Attributes.Add("Class", "finddisabled")
                TTFTXTLSONo.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets row 0 of each table, adding any missing row first. Text columns become "" and the
    ''' three Double columns become 0. The tables and columns themselves are kept.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim UpRow As DataRow
            If dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("CRT_tLoanMasterStaff").NewRow
                dsFlds.Tables("CRT_tLoanMasterStaff").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("CRT_tLoanMasterStaff").Rows(0)
                .Item("LonID") = ""
                .Item("LonType") = ""
                .Item("DLonType") = ""
                .Item("LonAcctNo") = ""
                .Item("LSONo") = ""
                .Item("LSONUM") = ""
                .Item("LSODte") = ""
                .Item("Name") = ""
                .Item("LonAmt") = 0
                .Item("LonDte") = ""
                .Item("LonExpyDte") = ""
                .Item("VehType") = ""
                .Item("RecType") = ""
                .Item("RepayPerd") = ""
                .Item("PrinRecPerdYrs") = ""
                .Item("PrinRecPerdMnths") = ""
                .Item("PrinRecPerdDays") = ""
                .Item("PrinInstAmt") = 0
                .Item("PrinRecStrtDte") = ""
                .Item("IntRecPerd") = ""
                .Item("IntInstAmt") = 0
                .Item("IntRecStrtDte") = ""
                .Item("MoratPrdMnth") = ""
                .Item("MoratPrdDays") = ""
                .Item("ROI") = ""
                .Item("IntParam") = ""
                .Item("BrName") = ""
                .Item("Street") = ""
                .Item("City") = ""
                .Item("State") = ""
                .Item("Pincode") = ""
                .Item("Phone") = ""
                .Item("Remarks") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("Oprbrid") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(UpRow)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                ' Both branches behave the same: focus moves to TXTLonID only when it is enabled.
                If TXTLonID.Enabled Then SetFocus("TXTLonID")
            Else
                If TXTLonID.Enabled Then SetFocus("TXTLonID")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' When SetXml is True, copies column CtlName from row 0 of TableName into Hdnxml; with False
    ''' it does nothing. The table, the row and the column must exist.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
            Try
                If SetXml Then
                    Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
                End If
            Catch
                Throw
            End Try
        End Function

    ''' <summary>
    ''' Switches between key entry and detail entry. True enables the detail fields and their
    ''' finders and disables the loan ID and its finder; False does the reverse. On a child page,
    ''' the parent-form calls always receive False. When IsSetFocus is True, focus then goes to the
    ''' first enabled control of the side just enabled.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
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

    ''' <summary>
    ''' Same FnSetToDB round trip as FnSaveValues, but blnAllowOverride is not converted with CStr
    ''' and session values are not applied. FnPrintValues below repeats it exactly.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrRetStatus(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrRetStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRetStatus(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnPrintValues()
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

    ''' <summary>
    ''' Sends a UI event to the service with the current form values: the control name and the event
    ''' name, such as TextChanged. The reply is read back and tasks are run. Element 0 is returned,
    ''' and the TextChanged handlers treat "-1" as the normal path.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strval() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strval = CType(objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride), String())
            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            If Not IsDBNull(strval) Then
                FnUIEventRtnFuncs = strval(0)
                FnExecuteTask(False)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Page-init round trip. Unlike the others, it does not copy the controls into dsFlds first, so
    ''' it sends whatever dsFlds already holds, for example the blank rows from FnInitDataset.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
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
    ''' Splits a pipe-separated task list. With FnName set, it builds one client call per task; for
    ''' example, "T1|T2" with FnExecuteTasks gives "FnExecuteTasks('T1');FnExecuteTasks('T2');".
    ''' With an empty FnName, it calls FnExeCuteServerTasks for each task, and tmpStr stays Nothing.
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
                    FnExeCuteServerTasks(strSplit(i))
                End If
            Next
            Return tmpStr
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evTaskName into ViewState. When it is non-empty, registers a script that runs every
    ''' task on the client, then makes the server pass and calls AsgnEntColintoStorage. IsFromPB
    ''' selects the key "DefaultExecuteTask" instead of "ExecuteTask", so two task scripts can be
    ''' registered in one request.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim StrClientTask As String
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                StrClientTask = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrClientTask)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrClientTask)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        End Function

End Class
