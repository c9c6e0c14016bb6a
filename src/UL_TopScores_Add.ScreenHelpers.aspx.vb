' Helpers for a data-entry page that carry screen state across postbacks and exchange record data
' with a back-end object. FnInitScrSessions packs the MID, SCR, MPT and ACR query values into the
' pipe-delimited HdnPageQryStrVal field, read back by position with FnRetPageHdnVal, and the
' second field prefixes this screen's session keys. Task-group rows become client script calls
' that are registered at page start. Each save, fetch and delete method first pushes control
' values with FnAssignToDataset and stamps evDateTime. It then serialises ColnEntVar and dsFlds to
' XML, sends that to objOMan and reads reply element 1 back into the same objects.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page

#Region "Page Specific Variables Declaration Part Starts"

#End Region

#Region "Developer Function Area Starts"
    ''' <summary>
    ''' Rebuilds the hidden value as "MID|SCR|MPT|ACR". Each field comes from the query string when
    ''' present, else from the old hidden value at the same position. For example,
    ''' ?MID=5&amp;SCR=AB&amp;MPT=x&amp;ACR=T gives "5|AB|x|T", and a later postback with no query
    ''' string keeps "5|AB|x|T".
    ''' </summary>
    Private Function FnInitScrSessions()

        Try
            ' Snapshot taken before the field is rewritten piece by piece, so fallbacks read the
            ' previous values and not the half-built new string.
            Dim strHdnPageVal As String = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = Me.FnRetPageHdnVal(strHdnPageVal, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strHdnPageVal, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strHdnPageVal, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                ' The last field gets no trailing pipe, so the string always holds exactly four
                ' positions.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strHdnPageVal, 4)
            End If

            ' HdnStrTag is overwritten only when ACR is non-empty, so an earlier tag survives an
            ' empty fourth field.
            If Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads Checked through late binding, so any control with a Checked property works; it returns
    ''' "Y" or "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String

        Try
            If Ctrl.Checked = True Then Return "Y" Else Return "N"

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Only exactly "Y" checks the control; "y", an empty string or any other value unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)

        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Replaces DBNull with "" for "String" and with 0 for Int16, Int32, Int64 and Double; the type
    ''' name is matched case-insensitively after trimming. All line breaks are then stripped and the
    ''' result trimmed, so "  A" &amp; vbCrLf &amp; "B " becomes "AB" and a null Int32 becomes "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)

        Try
            Select Case Ucase(Trim(CStr(StrType)))
                Case Ucase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case Ucase("Int16"), Ucase("Int32"), Ucase("Int64")
                    If IsDBNull(strValue) Then strValue = 0
                Case Ucase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select

            strValue = Replace(strValue, vbNewLine, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' A missing CHILD value gives False and YES or NO set the flag. Any other value leaves
    ''' IsChildPage as it was. The result is kept in ViewState for later postbacks.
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
    ''' Session keys carry the SCR prefix. The parent's toolbar action is copied into evOprtnTag,
    ''' and the CALLED key string is parsed, only when both PrntTlBarAXN and CALLED entries exist.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strSesPrefix As String
            strSesPrefix = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session((strSesPrefix) & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strSesPrefix & "CALLED") Is Nothing Then
                    Me.FnChangeColValues("evOprtnTag", Session(strSesPrefix & "PrntTlBarAXN"), False)
                    Me.ProcRetKeyFldValFrmSes(Session(strSesPrefix & "CALLED"))
                End If
            End If
        Catch
            Throw

        End Try


    End Function

    ''' <summary>
    ''' Each TBLOMTASK row with a non-empty CTLID becomes one CRLF-terminated FnTaskGroupsProp(...)
    ''' script call, with its flags lowercased. Rows with an empty CTLID are skipped. With no usable
    ''' rows the result is Nothing, which later compares equal to "". When several rows name a focus
    ''' control, the last one wins.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String

        Dim strDsInfo As String
        Try

            For i As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1

                With dsFlds.Tables("TBLOMTASK").Rows(i)
                    Dim strClearCtrlList, strEnable, strVisible, StrROnly, strROwHide, strCtlID, StrFocusToCtrl As String
                    strCtlID = ""
                    strCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    strEnable = Trim(FnChkDBNull(.Item("ENABLE"), "String")).ToLower
                    strVisible = Trim(FnChkDBNull(.Item("VISIBLE"), "String")).ToLower
                    StrROnly = Trim(FnChkDBNull(.Item("READONLY"), "String")).ToLower
                    strROwHide = Trim(FnChkDBNull(.Item("ROWHIDE"), "String")).ToLower
                    strClearCtrlList = Trim(FnChkDBNull(.Item("CLEARCTL"), "String")).ToLower
                    StrFocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    If strCtlID <> "" Then
                        strDsInfo = strDsInfo & "FnTaskGroupsProp('" & strCtlID & "','" & strEnable & "','" & strVisible & "','" & StrROnly & "','" & strROwHide & "','" & strClearCtrlList & "')" & vbCrLf
                        If StrFocusToCtrl <> "" Then
                            ViewState("FocusToCtrl") = StrFocusToCtrl
                        End If
                    End If
                End With
            Next
            Return strDsInfo

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Stores the generated script in ViewState and hands it to ProcRegStartOMTask. The second
    ''' argument is True when an "OMTask" startup script is already registered on this page. Focus
    ''' is set only after the script has been handed over, and only when a task row supplied a
    ''' control.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)

        Try
            Dim strGetValues As String
            strGetValues = Me.FnOMTaskGroupsProp(dsFlds)
            If strGetValues <> "" Then
                If Not Me.IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strGetValues
                    Me.ProcRegStartOMTask(strGetValues, False)
                Else
                    ViewState("OMTaskGroup") = strGetValues
                    Me.ProcRegStartOMTask(strGetValues, True)
                End If
                If Not ViewState("FocusToCtrl") = Nothing Then Me.SetFocus(CStr(ViewState("FocusToCtrl")))

            End If

        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Looks under the DETAIL root for the Table element whose PageCtlName equals StrName and
    ''' overwrites its first PageCtlCaption. It returns ResValue when that write happened and
    ''' strCaptn otherwise. An empty ResValue, or a name with no match, leaves the XML untouched and
    ''' returns strCaptn.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String

        Try
            Dim xmlnd As XmlNode
            Dim nodeList As System.Xml.XmlNodeList
            Dim blnNodesSet As Boolean = False
            If ResValue <> Nothing Then
                xmlnd = xmlDoc.SelectSingleNode("DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName")

                If Not IsNothing(xmlnd) Then
                    nodeList = xmlnd.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeList.Count > 0 Then
                        nodeList.Item(0).InnerText = ResValue
                        blnNodesSet = True
                    End If
                End If
            End If
            If blnNodesSet Then Return ResValue Else Return strCaptn
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' evOMSessionValue holds "key|value" pairs separated by commas. For example, "A|1,B|2" sets
    ''' Session("A")="1" and Session("B")="2". Entries that are empty, have an empty key or have no
    ''' pipe are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()

        Dim StUserSess() As String
        Dim i, j As Integer
        Dim UserDetlSess() As String
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                StUserSess = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                j = StUserSess.Length - 1
                For i = 0 To j
                    If StUserSess(i) <> "" Then
                        ReDim UserDetlSess(2)
                        UserDetlSess = FnSplit(StUserSess(i), "|")
                        ' The length check guards the index 1 read for entries such as "A" that
                        ' contain no pipe.
                        If UserDetlSess(0) <> "" AndAlso UserDetlSess.Length > 1 Then
                            Session(UserDetlSess(0)) = UserDetlSess(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try

    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()

        Try
            Return Split(Value, Splitter)

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Only CBOWheReject has a special task: it is refilled with list purpose "FRZ". Any other ID
    ''' does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)

        Try
            Select Case CtlID
                Case "CBOWheReject" : Me.FnFillcombo(CBOWheReject, "FRZ")
            End Select
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' On a normal call, a pending hidden toolbar change whose first '#' segment differs from
    ''' ToolTxt is moved into ViewState and the hidden field is cleared. When called from an error
    ''' message, it is restored to the hidden field only if its first segment matches the current
    ''' ToolTxt, so the pending change survives the error round-trip.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim strArrDynTlBrChange() As String
        Try
            If IsFrmErrMsg = False Then
                If Not HdnDynTlBrChange.Value = "" Then
                    strArrDynTlBrChange = Split(HdnDynTlBrChange.Value, "#")
                    If strArrDynTlBrChange(0) <> ToolTxt.Value Then
                        Me.ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    strArrDynTlBrChange = Split(ViewState("DynTlBar"), "#")
                    If strArrDynTlBrChange(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Asks objOMan for list items by purpose, passing the current dataset XML, then rebuilds the
    ''' list behind a "&lt;Select&gt;" placeholder whose value is "". Two or more columns give text
    ''' from column 0 and value from column 1; a single column uses column 0 for both. The
    ''' previously selected value is reselected if it is still present.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)

        Dim strSelText As String
        Dim strSelValue As String
        Dim dsTemp As Data.DataSet
        Dim intInc As Integer
        Dim TblGetData As Data.DataTable

        strSelText = "<Select>"
        strSelValue = ""
        Try


            ' The timestamp is written before serialising, so the list request carries the current
            ' date and time.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsTemp = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The selection is captured before Items.Clear, which would otherwise lose it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelText = ctrlName.SelectedItem.Text
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsTemp.Tables.Count > 0 Then

                TblGetData = dsTemp.Tables(0)
                If TblGetData.Rows.Count > 0 Then


                    For intInc = 0 To TblGetData.Rows.Count - 1
                        If TblGetData.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(TblGetData.Rows(intInc)(0), TblGetData.Rows(intInc)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(TblGetData.Rows(intInc)(0), TblGetData.Rows(intInc)(0)))
                        End If
                    Next
                End If
                TblGetData = Nothing
            End If
            Dim itmSelected As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strSelValue, "String"))
            If Not itmSelected Is Nothing Then itmSelected.Selected = True

        Catch
            Throw

        End Try

    End Function


    'Retreive Primary Key Values from Parent Screen
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)

        ' Key string fields split by StrSeperator: index 2 is the action code and index 3 is the
        ' serial number. Any fields past index 3 are ignored.
        Dim StrAryKeyFlds() As String
        Dim i, j As Integer
        Try
            StrAryKeyFlds = Split(KeyWords, StrSeperator)
            j = StrAryKeyFlds.Length - 1
            For i = 3 To j
                Select Case i
                    Case 3
                        Me.TXTSlNo.Text = StrAryKeyFlds(3).ToString
                End Select
            Next
            If StrAryKeyFlds.Length > 2 Then
                ' "C" is stored in ToolTxt as it is, but runs toolbar action "M". An empty code
                ' becomes "Z". Any other code is both stored and run.
                Select Case StrAryKeyFlds(2)
                    Case "C"
                        ToolTxt.Value = StrAryKeyFlds(2)
                        Me.FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Me.FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrAryKeyFlds(2)
                        Me.FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' Fewer than three fields set ToolTxt to "Z" but run no toolbar action, unlike the
                ' empty-action case.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw

        End Try
    End Function

    ''' <summary>
    ''' Saves the first character of the pending operation tag as the parent page action. ViewState
    ''' "OprtnTagTemp" is preferred over evOprtnTag, and "G" is recorded as "N", so "GX" stores "N"
    ''' and "MX" stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If Not ViewState("OprtnTagTemp") = Nothing Then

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
    ''' Reverses FnAsgnSessionVar. A view-type screen (StrScrType "V") always uses "V"; otherwise
    ''' the saved parent action is used. It is written to evOprtnTag and then pushed into the
    ''' dataset.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If

            Me.FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Me.FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Process Save,Fetch,Modify,Delete"

    ''' <summary>
    ''' Sends the serialised record to FnSetToDB. Reply element 1 is parsed back into ColnEntVar and
    ''' dsFlds, and element 0, the message, is returned. FnAssignToDataset must run first so the
    ''' saved data matches the screen.
    ''' </summary>
    Public Function FnSaveValues()

        Try

            Dim StrSaveMsg() As String
            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrSaveMsg = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrSaveMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrSaveMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Same sequence as FnSaveValues but through FnFetchFrmDB, so the fetched values land in dsFlds
    ''' for the caller to display.
    ''' </summary>
    Public Function FnRetValues() As String

        Try
            Dim StrFetchMsg() As String
            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrFetchMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Same steps and call as FnRetValues; the request differs only by what ColnEntVar and dsFlds
    ''' hold when it is called.
    ''' </summary>
    Public Function FnGetUnauthorised() As String

        Try

            Dim StrFetchMsg() As String
            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrFetchMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function


    ''' <summary>
    ''' Same steps and call as FnRetValues; the entity values set before the call are what
    ''' distinguish this request.
    ''' </summary>
    Public Function FnGetHistoryValues() As String

        Dim StrFetchMsg() As String
        Try


            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrFetchMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Same steps and call as FnRetValues; the request depends on the entity values and dataset
    ''' state at the time of the call.
    ''' </summary>
    Public Function FnGetDraftValues() As String

        Dim StrFetchMsg() As String
        Try


            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrFetchMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function


    ''' <summary>
    ''' Same sequence as FnSaveValues but through FnDeleteFrmDB. The reply still refreshes
    ''' ColnEntVar and dsFlds, and its message element is returned.
    ''' </summary>
    Public Function FnDeleteValues() As String

        Try

            Dim StrFetchMsg() As String
            Me.FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchMsg = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrFetchMsg(0)
            FnExecuteTask(False)
        Catch
            Throw

        End Try

    End Function


#End Region


End Class
