Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    'This routine Initializes the screen variable , retrieves data from query string and places it in the hidden page field
    Private Function FnInitScrSessions()
        Dim strtemp As String
        Try
            'Detail Page
            strtemp = HdnPageQryStrVal.Value
            'Module Id
            If Request.QueryString("MID") <> "" Then
                ' Each of the four parts comes from the query string when present, otherwise from
                ' the value this field held before, so postbacks without parameters keep them. An
                ' absent parameter compares equal to "" in VB, so absent and empty both fall back.
                ' The result is "MID|SCR|MPT|ACR", and FnRetPageHdnVal positions 1 to 4 read it
                ' back in that order.
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strtemp, 1) & "|"
            End If
            'Screen Id
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strtemp, 2) & "|"
            End If
            'Main Entity Parent Table
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strtemp, 3) & "|"
            End If
            'Key Flds Lst Seperated by tildas.
            If Request.QueryString("ACR") <> "" Then
                ' The last part has no trailing "|", and the key list may itself contain
                ' separators.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strtemp, 4)
            End If
            'Called for Edit/reterive
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                ' HdnStrTag is only ever set here, never cleared, so an empty key list leaves the
                ' earlier tag in place.
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns Y or N based on Ctrl Checked value
    ''' </summary>
    ''' <param name="Ctrl">Checkbox Ctrl Object</param>
    ''' <returns>Y or N</returns>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            ' The control is late-bound. Any object without Checked throws, and anything other
            ' than True gives "N".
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
    ''' Sets Ctrl.Checked=True/False based on value
    ''' </summary>
    ''' <param name="Ctrl">Checkbox Ctrl Object</param>
    ''' <param name="CtrlValue">Y/N value</param>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the box. "y", "" and any other value clear it.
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
    ''' This function checks if an element in dataset table is empty.
    ''' </summary>
    ''' <param name="strValue">Value to check</param>
    ''' <returns>The trimmed value without line breaks</returns>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' The type names match without regard to case. Only these types get a default, so a
            ' DBNull of any other type reaches CStr and throws.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64")
                    ' Numeric defaults come back as the string "0".
                    If IsDBNull(strValue) Then strValue = 0
                Case UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select

            ' Line breaks are removed, not replaced by a space, so "a" CR LF "b" becomes "ab".
            strValue = Replace(CStr(strValue), Chr(13) & Chr(10), "")
            strValue = Replace(CStr(strValue), Chr(13), "")
            strValue = Replace(CStr(strValue), Chr(10), "")

            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Verfiy whether the current screen is a child page or not i.e this screen is called from another screen.
    ''' </summary>
    ''' <remarks> Querystring is used to test whether the screen is a child page or not.</remarks>
    Private Function FnVerifyChildPage()
        Try
            ' Only the exact values "YES" and "NO" change the flag. Any other value keeps its
            ' prior state.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ' Kept in ViewState so postbacks can read it without the query string.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' If an instance of a screen is defiene then we assign its action tag to the current screen's action tag.
    ''' </summary>
    ''' <remarks>The parent screen's action tag and key fields are read from the session.</remarks>
    Private Function FnGetItAction()
        Try
            Dim strtempScrSessnId As String
            ' Session keys are prefixed with the screen id from position 2, so each screen's
            ' parent hand-off stays separate.
            strtempScrSessnId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            '' If the parent screen's action tag is set then assign it to the child screen's action tag
            If Session(strtempScrSessnId & "PrntTlBarAXN") IsNot Nothing Then
                ' Both the parent action and the CALLED key list must be present, or nothing is
                ' inherited.
                If Session(strtempScrSessnId & "CALLED") IsNot Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strtempScrSessnId & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strtempScrSessnId & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetch the process that are to be taken against the task
    ''' </summary>
    ''' <param name="dsFlds">dataset</param>
    ''' <returns>tasklist</returns>
    ''' <remarks>Fetch the process that are to be taken against the task</remarks>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As Data.DataSet) As String
        Try
            Dim i As Integer
            Dim EnableTask As String
            Dim VisibleTask As String
            Dim ReadOnlyTask As String
            Dim ClearTask As String
            Dim RowHideTask As String
            Dim FocusToCtrlTask As String

            Dim CtrlId As String

            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dtrFld As Data.DataRow

                dtrFld = dsFlds.Tables("TBLOMTASK").Rows(i)
                CtrlId = ""

                CtrlId = Trim(FnChkDBNull(dtrFld.Item("CTLID"), "String"))
                EnableTask = LCase(Trim(FnChkDBNull(dtrFld.Item("ENABLE"), "String")))
                VisibleTask = LCase(Trim(FnChkDBNull(dtrFld.Item("VISIBLE"), "String")))
                ReadOnlyTask = LCase(Trim(FnChkDBNull(dtrFld.Item("READONLY"), "String")))
                RowHideTask = LCase(Trim(FnChkDBNull(dtrFld.Item("ROWHIDE"), "String")))
                ClearTask = LCase(Trim(FnChkDBNull(dtrFld.Item("CLEARCTL"), "String")))
                FocusToCtrlTask = Trim(FnChkDBNull(dtrFld.Item("FOCUSTOCTRL"), "String"))

                If CtrlId <> "" Then

                    ' One client call is added per row with a non-empty CTLID, and the task flags
                    ' are lower-cased. If no row qualifies, the result stays Nothing, which the
                    ' caller treats as "".
                    FnOMTaskGroupsProp = FnOMTaskGroupsProp & "FnTaskGroupsProp('" & CtrlId & "','" & EnableTask & "','" & VisibleTask & "','" _
                                        & ReadOnlyTask & "','" & RowHideTask & "','" & ClearTask & "')" & vbCrLf

                    If FocusToCtrlTask <> "" Then
                        ' When several rows name a focus control, the last one wins.
                        ViewState("FocusToCtrl") = FocusToCtrlTask 'Set the Focus into Start Up Script
                    End If
                End If
                dtrFld = Nothing
            Next
            Return FnOMTaskGroupsProp
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' assign the values (VISIBILITY,ENABLILITY, ETC) to the screen objects
    ''' </summary>
    ''' <param name="dsFlds">dataset</param>
    ''' <remarks>Assign the property to Client-side</remarks>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As Data.DataSet)
        Try
            Dim TaskStr As String
            TaskStr = FnOMTaskGroupsProp(dsFlds)
            If TaskStr <> "" Then
                ' Both branches store the same script in ViewState. The flag only tells
                ' ProcRegStartOMTask whether "OMTask" is already registered.
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = TaskStr
                    ProcRegStartOMTask(TaskStr, False)
                Else 'Add Script
                    ViewState("OMTaskGroup") = TaskStr
                    ProcRegStartOMTask(TaskStr, True)
                End If
                ' FocusToCtrl is never cleared here, so it still applies on later postbacks.
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function


    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim varFound As Boolean
        Dim xmlNode As XmlNode
        Dim xmlNodeLst As XmlNodeList
        Dim xPath As String
        Try
            varFound = False

            ' An empty ResValue counts as Nothing, so the caption is left unchanged.
            If (ResValue <> Nothing) Then
                ' StrName goes inside a quoted XPath literal, so it must not contain an
                ' apostrophe.
                xPath = "DETAIL/Table[PageCtlName='" + StrName + "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(xPath)
                If Not IsNothing(xmlNode) Then
                    xmlNodeLst = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodeLst.Count > 0 Then
                        ' This changes xmlDoc in place. Only the first caption node is
                        ' overwritten.
                        xmlNodeLst.Item(0).InnerText = ResValue
                        varFound = True
                    End If
                End If
            End If
            If varFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function


    Private Function FnAssgnSessValFrmOM()
        Dim intCount As Integer
        Dim CountTemp As Integer
        Dim strArrVal() As String
        Try

            If FnRtnColValue("evOMSessionValue") <> "" Then
                ' The expected format is "key|value,key|value". For example, "A|1,B|2" sets
                ' Session("A")="1" and Session("B")="2".
                strArrVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                CountTemp = strArrVal.Length - 1
                For intCount = 0 To CountTemp
                    If strArrVal(intCount) <> "" Then
                        Dim strArrValTemp(2) As String
                        ' The declared size is discarded by this assignment. An entry without "|"
                        ' is skipped, and text after a second "|" is dropped.
                        strArrValTemp = FnSplit(strArrVal(intCount), "|")
                        If strArrValTemp(0) <> "" AndAlso strArrValTemp.Length > 1 Then
                            Session(strArrValTemp(0)) = strArrValTemp(1)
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
            Dim Arry() As String
            ' Splitting "" gives one empty element, not an empty array.
            Arry = Split(Value, Splitter)
            Return Arry
        Catch
            Throw
        End Try
    End Function



    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        ''Controls Specific Tasks
        Try
            Dim strCtlID As String
            strCtlID = CtlID
        Catch
            Throw
        End Try
    End Function


    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim arrval() As String
        Dim arrvaldb() As String
        Try

            ' The first part of HdnDynTlBrChange, before "#", is an action code. A normal call
            ' parks a toolbar change whose action differs from the current one in ViewState and
            ' clears the field. An error-message call restores it only if the action now matches,
            ' and then clears ViewState, so it is restored at most once.
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    arrval = Split(HdnDynTlBrChange.Value, "#")
                    If arrval(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    arrvaldb = Split(ViewState("DynTlBar"), "#")
                    If arrvaldb(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Dim dsCtlRpt As Data.DataSet
        Dim col As Data.DataColumn
        Try
            ' Whitespace-only input returns "" without parsing.
            If Trim(HdnCtlName) <> "" Then
                dsCtlRpt = New Data.DataSet
                dsCtlRpt = objTdll.FnXMLToDS(HdnCtlName, "")

                'All the columns that are extracted from XML are set to a Element mode
                For Each col In dsCtlRpt.Tables(0).Columns
                    ' Element mapping makes GetXml write every column, attributes included, as a
                    ' child element.
                    col.ColumnMapping = Data.MappingType.Element
                Next

                HdnCtlName = dsCtlRpt.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This function assigns values to controls based on the key fields and work field string.
    ''' </summary>
    ''' <param name="KeyWords"> Key Field List </param>
    ''' <remarks>Key Fields are taken as string and assigned to the controls on the screens</remarks>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String) As Object
        Dim strArry() As String
        Dim Count As Integer
        Dim VarCount As Integer
        Dim WorkField As String
        Try
            ' Part 2 is the work field (toolbar action) and part 3 is the operation number. For
            ' example, parts [a, b, "E", "42"] give TXTopno "42" and ToolTxt "E".
            strArry = Split(KeyWords, StrSeperator)
            Count = strArry.Length - 1

            ' Only index 3 is handled, so TXTopno is set only when at least four parts arrive.
            For VarCount = 3 To Count
                Select Case VarCount
                    Case 3
                        TXTopno.Text = strArry(3).ToString()
                End Select
            Next

            If strArry.Length > 2 Then
                WorkField = strArry(2)
                Select Case WorkField
                    ' "C" is kept in ToolTxt but the toolbar is driven as "M".
                    Case "C"
                        ToolTxt.Value = strArry(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strArry(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts, "Z" is stored but FnToolbarActions is not called.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

    Public Function FnAsgnSessionVar() As Object
        Try
            ' A temporary tag in ViewState takes precedence over evOprtnTag. Only the first letter
            ' is passed on, and "G" is mapped to "N". For example, "GX" gives "N" and "E1" gives
            ' "E".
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
    ''' This function is used to retrieve the session variable value to the current page
    ''' </summary>
    ''' <remarks>
    ''' Retrieving is done in order to make sure that the current screen has the same value which the other screen has.      
    ''' </remarks>
    Public Function FnRetSessionVar()
        Try
            ' View screens always open as "V". Other screens take the action that FnAsgnSessionVar
            ' stored.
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
    ''' Save the data on the databases
    ''' </summary>
    ''' <remarks>
    ''' Save function first assigns all the values on the screen to the Default dataset and then sends them to the business layer to store in the database.
    ''' </remarks>
    Public Function FnSaveValues()
        Dim arrstr() As String
        Try
            ' Screen values go into the dataset first, and evDateTime is then stamped as the date
            ' in Global_asax.DateFormat, two spaces, and the time of day. Both must happen before
            ' FuncSetXMLString serializes the request.
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time

            ' Element 0 is the status returned to the caller. Element 1 is XML that is parsed back
            ' into ColnEntVar and dsFlds before FnExecuteTask runs on the refreshed data.
            arrstr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrstr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = arrstr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetch the values from the database with the key field and bind the screen value
    ''' </summary>
    ''' <remarks>
    ''' Fetch the values from the database with the key fields and assign the result back to the default dataset.
    ''' </remarks>
    Public Function FnRetValues() As String
        Dim arrDtl() As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time
            arrDtl = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrDtl(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = arrDtl(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fetch the unauthorised Values
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Dim arrDtl() As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time
            ' This is the same call as in FnRetValues, so which records come back depends only on
            ' the values already set in ColnEntVar and dsFlds.
            arrDtl = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrDtl(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = arrDtl(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fetch the History Values
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Dim arrDtl() As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time
            ' This is the same call as in FnRetValues, so only the values set beforehand select
            ' history records.
            arrDtl = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrDtl(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = arrDtl(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fetch the Draft Values
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Dim arrDtl() As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time
            ' This is the same call as in FnRetValues, so only the values set beforehand select
            ' draft records.
            arrDtl = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrDtl(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = arrDtl(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This Function is used to delete the value from the Database
    ''' </summary>
    ''' <remarks>Delete the values by sending the string to the backend library </remarks>
    Public Function FnDeleteValues() As String
        Dim arrDtl() As String
        Try
            FnAssignToDataset()
            Me.FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'To capture Records modified by and date time
            ' The delete request carries the same serialized screen values as a save, including
            ' the fresh evDateTime.
            arrDtl = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrDtl(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arrDtl(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

End Class
