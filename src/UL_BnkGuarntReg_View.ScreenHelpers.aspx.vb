' Helper routines for the bank guarantee register page. They rebuild a pipe-separated hidden field
' from the MID, SCR, MPT and ACR query keys, convert check boxes to and from "Y"/"N", and clean
' database values. They also turn TBLOMTASK rows into startup script and carry key fields between
' parent and child pages through session entries. The session key prefix is the second segment of
' HdnPageQryStrVal, so FnInitScrSessions must run before FnGetItAction or ProcAsgnKeyFldValToSes.
' The Fn*Values wrappers each convert ColnEntVar and dsFlds to XML, send it to objOMan, parse the
' reply back into the same objects and then run FnExecuteTask.
Imports System.Xml
Imports WELNONO.INTACCTS.OM

Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page

    '''*****************************************************************
    ' Function initialises the message id and screen type values for 
    ' security and session purpose.
    '''*****************************************************************
    Private Function FnInitScrSessions()

        ' Holds the hidden field's previous value, so a query key that is missing can fall back to
        ' the segment at the same position.
        Dim StrArr As String
        Try

            ' Read before the first reassignment below; reading HdnPageQryStrVal later would
            ' return the half-rebuilt string instead of the earlier one.
            StrArr = HdnPageQryStrVal.Value

            ' A missing query key gives Nothing, and VB compares Nothing equal to "", so absent
            ' and empty keys both take the fallback. With ?MID=10&SCR=A&MPT=X&ACR=T the field
            ' becomes "10|A|X|T".
            If Request.QueryString.Item("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString.Item("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrArr, 1) & "|"
            End If

            If Request.QueryString.Item("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString.Item("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrArr, 2) & "|"
            End If

            If Request.QueryString.Item("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString.Item("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrArr, 3) & "|"
            End If

            ' The last segment gets no trailing pipe, so the finished value always has four
            ' segments and three separators.
            If Request.QueryString.Item("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString.Item("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrArr, 4)
            End If

            ' HdnStrTag is only overwritten when the fourth segment is non-empty, so an earlier
            ' tag survives when no ACR value exists anywhere.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            ' A bare Throw rethrows the original exception with its stack trace; every helper here
            ' uses the same pass-through pattern.
            Throw
        End Try
    End Function


    ''' ******************************************************************
    ''' <summary> Function checks if the check controls checked property</summary>
    ''' ******************************************************************
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String

        ' Ctrl is late-bound, so any control exposing Checked works. An object without that
        ' property raises a runtime member error, which is rethrown.
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If

        Catch
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Only an exact "Y" checks the box; "y", "" or Nothing all clear it, so the stored flags must
    ''' be upper case.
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


    '''*****************************************************************
    ' Checks for dbnull values and assigns null to date, string and 
    ' integer types or numeric types.
    ' Replaces the end of line caracters with blank.
    ''' <param name="strValue">Value to be checked</param> 
    ''' <param name="StrType">Type of the object to be checked</param> 
    '''*****************************************************************
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' The type name is trimmed and upper-cased, so " int32 " matches the Int32 case; other
            ' type names leave the value unchanged at this step.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                ' A null numeric becomes 0, but it still passes through Replace and Trim, so the
                ' caller gets the string "0" rather than a number.
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            ' All line-break forms are removed before trimming; for example "AB " & vbCrLf & "C"
            ' becomes "AB C" and " X" & vbLf becomes "X".
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try

    End Function

    '''*****************************************************************
    ' Purpose : Verifies whether the present page is child page or not
    ' and sets the IsChildPage property.
    ''' <returns>Nothing</returns>
    '''*****************************************************************
    Private Function FnVerifyChildPage()
        Try

            ' A missing CHILD key means the normal flow. Comparisons are case-sensitive, so a
            ' value such as "yes" leaves IsChildPage at whatever it already held.
            If Request.QueryString.Item("CHILD") Is Nothing Then    'Check for Normal Flow
                IsChildPage = False
            ElseIf Request.QueryString.Item("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString.Item("CHILD") = "NO" Then
                IsChildPage = False
            End If

            ' Stored in ViewState under IsChildPage so the flag travels with the page's postback
            ' state.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetItAction()
        Try
            '''*****************************************************************
            'Purpose : Getting ItAction session  for the child page (pop window)
            'and raise ToolBar Event 
            '''*****************************************************************
            Dim StrSesArr As String
            ' The second segment of the hidden field prefixes the session keys, so each screen
            ' value has its own PrntTlBarAXN and CALLED entries.
            StrSesArr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrSesArr & "PrntTlBarAXN") Is Nothing Then
                ' Both entries must exist. The CALLED string is built by ProcAsgnKeyFldValToSes
                ' and is taken apart by ProcRetKeyFldValFrmSes below.
                If Not Session(StrSesArr & "CALLED") Is Nothing Then
                    ' The toolbar action is written into evOprtnTag before the key fields are
                    ' restored, because ProcRetKeyFldValFrmSes then calls FnToolbarActions.
                    FnChangeColValues("evOprtnTag", CType(Session(StrSesArr & "PrntTlBarAXN"), String), False)
                    ProcRetKeyFldValFrmSes(CType(Session(StrSesArr & "CALLED"), String))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each TBLOMTASK row with a non-empty CTLID adds one script line. For example, a row with
    ''' CTLID=TXTBrID, ENABLE=N, VISIBLE=Y, READONLY=N, ROWHIDE=N, CLEARCTL=Y gives
    ''' FnTaskGroupsProp('TXTBrID','n','y','n','n','y'). The flags are lower-cased; the control ids
    ''' keep their case.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim StrTaskScript As String
        Try
            ' An empty table gives -1 here, so the loop does not run and the function returns
            ' Nothing.
            Dim IntRowCnt As Integer = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            Dim IntCnt As Integer
            Dim StrClearCtl, StrCtlID, StrEnable, StrFocusCtl, StrReadOnly, StrRowHide, StrVisible As String
            For IntCnt = 0 To IntRowCnt
                Dim DrTask As DataRow = dsFlds.Tables("TBLOMTASK").Rows(IntCnt)
                StrCtlID = ""
                StrCtlID = Trim(FnChkDBNull(DrTask("CTLID"), "String"))
                StrEnable = LCase(Trim(FnChkDBNull(DrTask("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(DrTask("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(DrTask("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(DrTask("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(DrTask("CLEARCTL"), "String")))
                StrFocusCtl = Trim(FnChkDBNull(DrTask("FOCUSTOCTRL"), "String"))
                ' A row with a blank CTLID is skipped completely, including its FOCUSTOCTRL value.
                If StrCtlID <> "" Then
                    StrTaskScript = StrTaskScript & "FnTaskGroupsProp('" & StrCtlID & "','" & StrEnable & "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    ' Each qualifying row with a focus target overwrites the last one, so the
                    ' final such row decides the focus.
                    If StrFocusCtl <> "" Then
                        ViewState("FocusToCtrl") = StrFocusCtl
                    End If
                End If
                DrTask = Nothing
            Next
            Return StrTaskScript
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrTask As String = FnOMTaskGroupsProp(dsFlds)
            ' Nothing compares equal to "", so when no rows qualify nothing is registered and no
            ' focus is set.
            If StrTask <> "" Then
                ' Both branches store the script in ViewState. The second argument tells
                ' ProcRegStartOMTask whether a startup script keyed OMTask is already on the page.
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrTask
                    ProcRegStartOMTask(StrTask, False)
                Else
                    ViewState("OMTaskGroup") = StrTask
                    ProcRegStartOMTask(StrTask, True)
                End If
                ' FocusToCtrl is only set and never cleared here, so a value from an earlier
                ' request can still apply.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and writes ResValue into that
    ''' row's first PageCtlCaption. It returns ResValue if it wrote the caption and strCaptn
    ''' otherwise.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim BlnFound As Boolean
        Dim XmlNdList As XmlNodeList
        Dim XmlNd As XmlNode
        Try
            BlnFound = False
            Dim StrXPath As String
            ' A string compared with Nothing treats it as "", so an empty ResValue also skips the
            ' lookup and returns strCaptn.
            If ResValue <> Nothing Then
                StrXPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XmlNd = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(XmlNd) Then
                    XmlNdList = XmlNd.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlNdList.Count > 0 Then
                        XmlNdList.Item(0).InnerText = ResValue
                        BlnFound = True
                    End If
                End If
            End If
            If BlnFound Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAssgnSessValFrmOM()
        Try
            Dim IntCnt, IntUpper As Integer
            Dim StrArrSess() As String
            ' evOMSessionValue holds comma-separated name|value pairs. For example
            ' "BrID|001,AcctID|55" sets Session("BrID")="001" and Session("AcctID")="55".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                StrArrSess = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                IntUpper = StrArrSess.Length - 1
                For IntCnt = 0 To IntUpper
                    If StrArrSess(IntCnt) <> "" Then
                        ' The two-slot array is replaced by FnSplit's result, so its declared size
                        ' has no effect.
                        Dim StrArrVal(2) As String
                        StrArrVal = FnSplit(StrArrSess(IntCnt), "|")
                        ' Items with no pipe or an empty name are skipped; parts after the second
                        ' pipe are ignored.
                        If StrArrVal(0) <> "" AndAlso StrArrVal.Length > 1 Then
                            Session(StrArrVal(0)) = StrArrVal(1)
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
            Dim StrArr() As String = Split(Value, Splitter)
            Return StrArr
        Catch
            Throw
        End Try
    End Function

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The first "#" part of HdnDynTlBrChange is compared with ToolTxt. Normally a value whose
    ''' first part differs from the current action is moved into ViewState("DynTlBar") and the
    ''' hidden field is cleared. On the error path it is put back only when the action matches
    ''' again. For example, "M#…" is stashed while ToolTxt is "V" and restored after an error while
    ''' ToolTxt is "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrArrTlBr() As String
            Dim StrArrDynTlBr() As String
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    StrArrTlBr = Split(HdnDynTlBrChange.Value, "#")
                    If StrArrTlBr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' A missing ViewState entry is Nothing, which equals "", so the restore is
                ' skipped.
                If ViewState("DynTlBar") <> "" Then
                    StrArrDynTlBr = Split(CStr(ViewState("DynTlBar")), "#")
                    If StrArrDynTlBr(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = CStr(ViewState("DynTlBar"))
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim IntCnt, IntUpper As Integer
        Dim StrKeyArr() As String
        Try
            ' Parts are read as screen value, "E", toolbar action, BrID, PrdID and AcctID,
            ' matching the order ProcAsgnKeyFldValToSes writes them.
            StrKeyArr = Split(KeyWords, StrSeperator)
            IntUpper = StrKeyArr.Length - 1
            ' The loop only visits indexes that exist, so a short string fills only the fields
            ' present. With separator "~", "A~E~C~01~P2" sets BrID 01 and PrdID P2 and leaves the
            ' account box untouched.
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
                ' Index 2 picks the mode. "C" keeps ToolTxt "C" but runs the toolbar as "M"; an
                ' empty value uses "Z" for both; any other value passes straight through. With
                ' fewer than three parts, ToolTxt becomes "Z" and no toolbar action runs.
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

    Public Function FnAsgnSessionVar()
        Try
            ' The key fields are stored under both the plain and the _LON names, so pages reading
            ' either set of keys see the same values.
            Session("BrID") = TXTBrID.Text.ToString()
            Session("PrdID") = LBLPrdID.Text.ToString()
            Session("AcctID") = TXTAcctID.Text.ToString()
            Session("BrID_LON") = TXTBrID.Text.ToString()
            Session("PrdID_LON") = LBLPrdID.Text.ToString()
            Session("AcctID_LON") = TXTAcctID.Text.ToString()
            ' ParentPgAction is the first letter of OprtnTagTemp when set, otherwise of
            ' evOprtnTag, with "G" mapped to "N"; "GX" gives "N" and "M1" gives "M". An empty
            ' OprtnTagTemp equals Nothing and falls through.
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

    Public Function FnRetSessionVar()
        Try
            ' Screen type "V" forces "V" whatever the session holds. Otherwise the action saved by
            ' FnAsgnSessionVar is restored, then written into evOprtnTag and pushed into the
            ' dataset.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = CStr(Session("ParentPgAction"))
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    Public Function FnSaveValues()
        Try
            ' The page values are copied into the dataset first, so the request carries what is on
            ' screen. evDateTime becomes the date in Global_asax.DateFormat, two spaces and the
            ' time of day.
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            ' Element 1 of the reply is parsed back into ColnEntVar and dsFlds, and element 0
            ' becomes the result. This wrapper alone passes blnAllowOverride through CStr.
            StrRetArr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' Assigning to the function name sets the result without returning, so FnExecuteTask
            ' still runs on the freshly parsed data.
            FnSaveValues = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            ' Apart from the name, FnRetValues, FnGetUnauthorised, FnGetHistoryValues and
            ' FnGetDraftValues run identical statements against FnFetchFrmDB.
            StrRetArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            StrRetArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            StrRetArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            StrRetArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            Dim StrRetArr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            ' Same sequence as the fetch wrappers, but the request goes to FnDeleteFrmDB.
            StrRetArr = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrRetArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function ProcAsgnKeyFldValToSes()
        Try
            ' Builds the CALLED string that ProcRetKeyFldValFrmSes parses: index 2 holds the
            ' parent toolbar action, and indexes 3 to 5 hold BrID, PrdID and AcctID, all joined by
            ' StrSeperator.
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
