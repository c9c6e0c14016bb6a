Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four entries joined by pipes, in the order MID, SCR, MPT, ACR.
    ''' Each entry takes the query-string value when one is given. Otherwise it falls back on
    ''' FnRetPageHdnVal applied to the old hidden value at the same position (1 to 4). The fourth
    ''' entry is then copied into HdnStrTag. FnGetItAction and ProcAsgnKeyFldValToSes later read
    ''' entry 2 of the rebuilt value as the session key prefix.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is captured before the first overwrite. Without this, the fallbacks
            ' for entries 2 to 4 would read the half-rebuilt string instead of the value kept from
            ' the previous request.
            Dim strTemp As String = HdnPageQryStrVal.Value
            ' VB string comparison treats a missing key (Nothing) as equal to "", so an absent
            ' parameter and an empty one both take the fallback branch.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else : HdnPageQryStrVal.Value = FnRetPageHdnVal(strTemp, 1) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 2) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 3) & "|"
            End If
            ' The fourth entry gets no trailing pipe, so the value holds four entries split by
            ' three separators, as long as no entry itself contains a pipe.
            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 4)
            End If
            ' HdnStrTag is only overwritten when entry 4 is non-empty; an empty entry leaves
            ' whatever tag the field already held.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Ctrl is late-bound, so any control exposing a Checked property works. It maps checked to "Y"
    ''' and unchecked to "N", the same values FnSetBlnValue reads back. A control with no Checked
    ''' member fails at run time and the error is rethrown.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else : Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the exact value "Y" checks the box. Anything else, including the "" that FnChkDBNull
    ''' returns for DBNull or the "" written by FnClearDataset, leaves it unchecked.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else : Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Normalises a data value for display. DBNull becomes "" when the type name is String and 0
    ''' for the four numeric names; the type name is trimmed and matched case-insensitively. Every
    ''' line break is then removed and the result trimmed, so a numeric DBNull comes back as "0" and
    ''' " a&lt;CR&gt;&lt;LF&gt;b " comes back as "ab". For any other type name, a DBNull value is
    ''' not substituted.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            ' Removing CR-LF pairs first, then lone CR and LF, joins lines with no space between
            ' them. Multi-line text therefore loses its line structure here.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets IsChildPage from the CHILD parameter and keeps it in ViewState. A missing parameter
    ''' gives False, "YES" gives True and "NO" gives False. Any other value, including "" or
    ''' lower-case text, leaves IsChildPage as it was before the call.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Restores state handed over by a calling screen. Entry 2 of HdnPageQryStrVal is the prefix
    ''' for two session keys. Only when both the PrntTlBarAXN and the CALLED entries exist is the
    ''' parent's action written to evOprtnTag and the key fields rebuilt from the CALLED string,
    ''' which ProcAsgnKeyFldValToSes builds under the same prefix.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrPrntPrgrm As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrPrntPrgrm & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrPrntPrgrm & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrPrntPrgrm & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrPrntPrgrm & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Turns each TBLOMTASK row with a non-empty CTLID into one line of client script,
    ''' FnTaskGroupsProp('id','enable','visible','readonly','rowhide','clearctl'). The five flags
    ''' are lower-cased, while the control id keeps its case. A row with CTLID TXTA and ENABLE True
    ''' yields FnTaskGroupsProp('TXTA','true','','','',''). The function name doubles as the
    ''' accumulator, so when no row qualifies the result is Nothing, which compares equal to "".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            For i As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dtTskGrp As DataRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                Dim StrCtlId As String
                Dim StrEnbl As String
                Dim StrVisib As String
                Dim StrReadOnly As String
                Dim StrRowHide As String
                Dim StrClearCtl As String
                Dim StrFocusToCtrl As String
                StrCtlId = ""
                StrCtlId = Trim(FnChkDBNull(dtTskGrp.Item("CTLID"), "String"))
                StrEnbl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ENABLE"), "String")))
                StrVisib = LCase(Trim(FnChkDBNull(dtTskGrp.Item("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(dtTskGrp.Item("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("CLEARCTL"), "String")))
                ' FOCUSTOCTRL is not part of the script call; it only feeds ViewState below.
                StrFocusToCtrl = Trim(FnChkDBNull(dtTskGrp.Item("FOCUSTOCTRL"), "String"))
                If StrCtlId <> "" Then
                    FnOMTaskGroupsProp &= "FnTaskGroupsProp('" & StrCtlId & "','" & StrEnbl & "','" & StrVisib & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    If StrFocusToCtrl <> "" Then
                        ' When several rows name a focus control, the last one wins. A stored
                        ' value stays in ViewState across postbacks until another row replaces it.
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next
            Return FnOMTaskGroupsProp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches store the generated script in ViewState("OMTaskGroup") and hand it to
    ''' ProcRegStartOMTask. They differ only in the flag passed, which is True when a startup script
    ''' under the key OMTask is already registered on the page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTask As String = FnOMTaskGroupsProp(dsFlds)
            If StrOMTask <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, False)
                Else : ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, True)
                End If
                ' This check sits inside the non-empty-script branch, so focus only moves on
                ' passes that produced task script. It may then use a FOCUSTOCTRL value kept from
                ' an earlier postback.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks up the Table element under DETAIL whose PageCtlName child equals StrName. It
    ''' overwrites the text of that element's first PageCtlCaption with ResValue, changing xmlDoc in
    ''' place. ResValue is returned only when that write happened. A Nothing or "" ResValue, a
    ''' missing element or a missing caption all return strCaptn unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnAsgnCapVal As Boolean = False
            If ResValue <> Nothing Then
                Dim StrXPath As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim xmlNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(xmlNode) Then
                    Dim xmlNdeLst As System.Xml.XmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNdeLst.Count > 0 Then
                        xmlNdeLst.Item(0).InnerText = ResValue
                        blnAsgnCapVal = True
                    End If
                End If
            End If
            If blnAsgnCapVal Then
                Return ResValue
            Else : Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads evOMSessionValue as a comma-separated list of name|value pairs and stores each pair in
    ''' Session. For example, BrID|001,PrdID|L1 sets Session("BrID") to 001 and Session("PrdID") to
    ''' L1. Empty items, items without a pipe and items with an empty name are skipped. For an item
    ''' like a|b|c, only b is stored.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrArrSessVarValues() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i As Integer = 0 To StrArrSessVarValues.Length - 1
                    If StrArrSessVarValues(i) <> "" Then
                        ' The three-slot array is replaced at once by the split result, so its
                        ' declared size plays no part. The Length check below is what guards index
                        ' 1.
                        Dim StrArrTemp(2) As String
                        StrArrTemp = FnSplit(StrArrSessVarValues(i), "|")
                        If StrArrTemp(0) <> "" AndAlso StrArrTemp.Length > 1 Then
                            Session(StrArrTemp(0)) = StrArrTemp(1)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' VB Split returns a one-element array holding "" for empty input. Callers can therefore read
    ''' index 0 without a length check.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrArrValues() As String
            StrArrValues = Split(Value, Splitter)
            Return StrArrValues
        Catch
            Throw
        End Try
    End Function
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case Else
            End Select
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Keeps a pending toolbar change (mode#...) that no longer matches the current mode. On a
    ''' normal pass, a HdnDynTlBrChange value whose first segment differs from ToolTxt is moved into
    ''' ViewState and the field is cleared. On an error pass, the kept value is put back only once
    ''' ToolTxt equals its first segment again. For example, M#x is kept while ToolTxt is V, then
    ''' restored when ToolTxt returns to M.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim StrArr() As String = Split(HdnDynTlBrChange.Value, "#")
                    If StrArr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' A ViewState entry that was never set compares equal to "" here, so that case
                ' skips the branch.
                If ViewState("DynTlBar") <> "" Then
                    Dim StrArr() As String = Split(ViewState("DynTlBar"), "#")
                    If StrArr(0) = ToolTxt.Value Then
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
    ''' Splits the string built by ProcAsgnKeyFldValToSes. Index 0 is the program prefix, 1 is E, 2
    ''' is the parent action, and 3 to 5 hold the three key fields. The loop only touches indexes
    ''' that exist, so a short string leaves the later key controls unchanged and indexes past 5 are
    ''' ignored. Action C is stored as C but runs toolbar action M. An empty action becomes Z, and
    ''' fewer than three parts set Z without running any toolbar action.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim IntCnt, IntUpper As Integer
        Dim StrKeyArr() As String
        Try
            StrKeyArr = Split(KeyWords, StrSeperator)
            IntUpper = StrKeyArr.Length - 1
            For IntCnt = 3 To IntUpper
                Select Case IntCnt
                    Case 3
                        TXTBrID.Text = StrKeyArr(3).ToString()
                    Case 4
                        LBLPrdID.Text = StrKeyArr(4).ToString()
                    Case 5
                        TXTAcctID.Text = StrKeyArr(5).ToString()
                End Select
            Next
            If StrKeyArr.Length > 2 Then
                Select Case StrKeyArr(2)
                    Case "C"
                        ToolTxt.Value = StrKeyArr(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrKeyArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Publishes the key fields under both the plain and the _LON session names. ParentPgAction is
    ''' set to the first character of ViewState("OprtnTagTemp") when that exists, or of evOprtnTag
    ''' otherwise, with G mapped to N. A tag GX gives N and MX gives M. FnRetSessionVar reads this
    ''' value back.
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session("BrID") = TXTBrID.Text.ToString()
            Session("PrdID") = LBLPrdID.Text.ToString()
            Session("AcctID") = TXTAcctID.Text.ToString()
            Session("BrID_LON") = TXTBrID.Text.ToString()
            Session("PrdID_LON") = LBLPrdID.Text.ToString()
            Session("AcctID_LON") = TXTAcctID.Text.ToString()
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(CStr(ViewState("OprtnTagTemp")), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(CStr(ViewState("OprtnTagTemp")), 1)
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
    ''' Restores ToolTxt from ParentPgAction, except on a V-type screen, which is always forced to
    ''' V. The result is written to evOprtnTag, then FnAssignToDataset pulls the current control
    ''' values into dsFlds.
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
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Round trip to the server. Controls are copied into dsFlds and evDateTime is stamped with the
    ''' date in Global_asax.DateFormat, two spaces and TimeSpan text (hh:mm:ss plus fractional
    ''' seconds). ColnEntVar and dsFlds are serialised for FnSetToDB, and reply element 1 is parsed
    ''' back into both. Element 0 is returned before FnExecuteTask runs, and the reply must hold at
    ''' least two elements.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as FnSaveValues but calls FnFetchFrmDB, so the server reply refills
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body is identical to FnRetValues. Any difference in what comes back can only come from
    ''' values already set in ColnEntVar or dsFlds before the call.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body is identical to FnRetValues; the request is told apart only by what the caller put
    ''' into ColnEntVar or dsFlds beforehand.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body is identical to FnRetValues; the request is told apart only by values set
    ''' beforehand in ColnEntVar or dsFlds.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as FnSaveValues but sends the serialised data to FnDeleteFrmDB, and
    ''' the reply still refills ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArrRtnVal() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL holding four tables, each with one blank
    ''' row. The other methods always read and write row 0 of each table. Here the four amount and
    ''' period columns are typed Double, so only values that convert to numbers can be stored in
    ''' them.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim dtRow As DataRow
            Dim dtColln As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            'Declaring 1st table, INT_tBnkGuarntReg
            dsFlds.Tables.Add("INT_tBnkGuarntReg")
            ' The row is added before any column exists. Each column added afterwards extends the
            ' existing row with a DBNull cell, which FnChkDBNull later turns into "" or "0".
            dtRow = dsFlds.Tables("INT_tBnkGuarntReg").NewRow
            dsFlds.Tables("INT_tBnkGuarntReg").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("INT_tBnkGuarntReg").Columns()
            With dtColln
                .Add("DBrID", System.Type.GetType("System.String"))
                .Add("BrID", System.Type.GetType("System.String"))
                .Add("PrdID", System.Type.GetType("System.String"))
                .Add("AcctID", System.Type.GetType("System.String"))
                .Add("DCusID", System.Type.GetType("System.String"))
                .Add("CusID", System.Type.GetType("System.String"))
                .Add("BnkGuarntName", System.Type.GetType("System.String"))
                .Add("BeneficiaryName", System.Type.GetType("System.String"))
                .Add("AmtofGuarnt", System.Type.GetType("System.Double"))
                .Add("DOIofGuarnt", System.Type.GetType("System.String"))
                .Add("PeriodofGuarnt", System.Type.GetType("System.Double"))
                .Add("DueDateOfGuarnt", System.Type.GetType("System.String"))
                .Add("AmtofGuarntFeePaid", System.Type.GetType("System.Double"))
                .Add("CashMargin", System.Type.GetType("System.Double"))
                .Add("CollateralSecurity", System.Type.GetType("System.String"))
                .Add("Documents", System.Type.GetType("System.String"))
                .Add("ReqReceivedfrmcustDate", System.Type.GetType("System.String"))
                .Add("CollectingbackGuarntdeedDate", System.Type.GetType("System.String"))
                .Add("issueofletterofGuarntReview", System.Type.GetType("System.String"))
                .Add("Status", System.Type.GetType("System.String"))
                .Add("Remark", System.Type.GetType("System.String"))
            End With
            'Declaring 2nd table for Building controls of same dataset
            dsFlds.Tables.Add("TBLCONTROL")
            dtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLCONTROL").Columns
            With dtColln
                .Add("OprBrID", System.Type.GetType("System.String"))
                .Add("BusnsDt", System.Type.GetType("System.String"))
                ' IsRenewal exists only in this table layout; FnAssignToDataset in the View page
                ' fills OprBrID and BusnsDt only.
                .Add("IsRenewal", System.Type.GetType("System.String"))
            End With
            'Declaring 3rd table for Building controls definition of same dataset
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtColln
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With
            'Declaring 4th table for Object Model (OM) Tasks (Task Groups)
            dsFlds.Tables.Add("TBLOMTASK")
            ' This placeholder row has an empty CTLID, so FnOMTaskGroupsProp emits no script for
            ' it.
            dtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLOMTASK").Columns
            With dtColln
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function
    'Dynanic Combo Filling on Load of page Based on ColnEntVar
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        ' Refills a drop-down from objOMan.FnRtnListItem, using the serialised entity and dataset
        ' as context. The list is rebuilt with a leading <Select> item whose value is "". A result
        ' with two or more columns uses column 0 as text and column 1 as value; a single column
        ' supplies both. The previously selected value is then selected again if it is still
        ' present.
        Try
            Dim strOPfield As String = "<Select>"
            Dim StrOPVal As String = ""
            Dim dsListItem As DataSet
            Dim dtListItem As DataTable
            Dim IntRows As Integer
            Dim IntCounter As Integer

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListItem = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            If Not IsNothing(ctrlName.SelectedItem) Then
                strOPfield = ctrlName.SelectedItem.Text
                StrOPVal = ctrlName.SelectedItem.Value
            End If

            ' The current selection is read before Items.Clear, because clearing discards it.
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsListItem.Tables.Count > 0 Then
                dtListItem = dsListItem.Tables(0)
                If dtListItem.Rows.Count > 0 Then
                    IntRows = dtListItem.Rows.Count - 1
                    For IntCounter = 0 To IntRows
                        If dtListItem.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(dtListItem.Rows(IntCounter)(0)), CStr(dtListItem.Rows(IntCounter)(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(dtListItem.Rows(IntCounter)(0)), CStr(dtListItem.Rows(IntCounter)(0))))
                        End If
                    Next
                End If
                dtListItem = Nothing
            End If
            ' A previous value of "" reselects the <Select> item, since that item's value is also
            ' "". A value missing from the new list leaves no item explicitly selected.
            Dim SelItem As ListItem = ctrlName.Items.FindByValue(CStr(FnChkDBNull(StrOPVal, "String")))
            If SelItem IsNot Nothing Then SelItem.Selected = True

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the hand-off string that ProcRetKeyFldValFrmSes parses. It joins six fields with
    ''' StrSeperator: the program prefix, the letter E, the parent toolbar action, then branch,
    ''' product and account. An example is the prefix, E, M, 001, L1, 123 in that order, and the
    ''' field order must match the indexes read there.
    ''' </summary>
    Public Function ProcAsgnKeyFldValToSes()
        Try
            Dim StrSesArr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Session(StrSesArr & "CALLED") = StrSesArr & StrSeperator
            Session(StrSesArr & "CALLED") += "E" & StrSeperator
            Session(StrSesArr & "CALLED") += Session(StrSesArr & "PrntTlBarAXN") + StrSeperator
            Session(StrSesArr & "CALLED") += TXTBrID.Text.ToString() & StrSeperator
            Session(StrSesArr & "CALLED") += LBLPrdID.Text.ToString() & StrSeperator
            Session(StrSesArr & "CALLED") += TXTAcctID.Text.ToString()
        Catch
            Throw
        End Try
    End Function

End Class
