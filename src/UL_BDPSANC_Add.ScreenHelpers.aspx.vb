' Helpers for the page's partial class, organised around the shared DataSet dsFlds, which
' FnInitDataset builds as four one-row tables (record fields, control values, control definitions
' and task-group rules). The save, fetch and delete methods share one sequence: FnAssignToDataset,
' stamp evDateTime, serialize ColnEntVar and dsFlds through objXmlMsg, send the XML to objOMan,
' parse the returned XML back into dsFlds, then run FnExecuteTask. Other helpers build the
' pipe-delimited hidden field HdnPageQryStrVal from the query string and carry toolbar actions
' between parent and child pages through Session and ViewState. They also turn TBLOMTASK rows into
' client script calls and copy key=value pairs from evOMSessionValue into Session.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Resources

Imports THEMEPROCBSFRW.FRW

Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page

    '=========================Variable Declarations=============================

    '=======================================================================
    Private Function FnInitScrSessions()
        Try
            ' Keeps the previous hidden value before it is rebuilt below, so each fallback reads
            ' the old segments and not the partly rebuilt new string.
            Dim strTemp As String = HdnPageQryStrVal.Value
            ' Request.QueryString returns Nothing for a missing key, and VB string comparison
            ' treats Nothing as "", so a missing parameter takes the fallback path. With MID=A,
            ' SCR=B, MPT=C and ACR=D the field becomes "A|B|C|D", and only the last segment has no
            ' trailing pipe.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else : HdnPageQryStrVal.Value = FnRetPageHdnVal(strTemp, 1) & "|"
                '<-Module Id of the Session
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 2) & "|"
                '<-Screen Id of the Session
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 3) & "|"
                '<-Main Menu Part Id of the Session
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else : HdnPageQryStrVal.Value &= FnRetPageHdnVal(strTemp, 4)
                '<-Task Id of the Session
            End If

            ' HdnStrTag is overwritten only when a task id exists, so an empty fourth segment
            ' leaves the tag from an earlier request in place.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)  '<-Function Call to Collect the Task Id from the Query String Value(Value Stored in the Hidden Variable)
            End If

        Catch ex As Exception
            ' Rethrows with the original stack; this catch adds no handling, as in the other
            ' helpers below.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Ctrl is late bound, so any object exposing Checked works, and one without it fails at run
    ''' time with MissingMemberException. Returns "Y" or "N", the flag format FnSetBlnValue reads
    ''' back.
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
    '------------------------------------------------------------------------------------------------------
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control; any other value, including "" or Nothing,
            ' clears it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else : Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            ' The type name is trimmed and compared case-insensitively, so " string" matches. A
            ' DBNull becomes "" for String and 0 for the four numeric names.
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
            ' Every CR and LF is removed and the result is trimmed, so "ab" & vbCrLf & "cd "
            ' returns "abcd", and a DBNull Int32 returns "0".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------
    Private Function FnVerifyChildPage()
        Try
            ' No CHILD parameter means a normal page. "YES" and "NO" set the flag explicitly, and
            ' any other value leaves IsChildPage unchanged. The result goes to ViewState so
            ' postbacks keep it.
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
    '------------------------------------------------------------------------------------------------------
    Private Function FnGetItAction()
        Try
            ' The screen id is used as a prefix, so each screen has its own PrntTlBarAXN and
            ' CALLED session keys.
            Dim StrPrntPrgrm As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)          'Hidden Variable Stores the Screen ID of the Child Page
            If Not Session(StrPrntPrgrm & "PrntTlBarAXN") Is Nothing Then                 'Checking the Whether the Child Page is Invoken thru a Session Call
                ' Both keys must be present. A parent that sets only the toolbar action does not
                ' trigger the copy.
                If Not Session(StrPrntPrgrm & "CALLED") Is Nothing Then                 'If the Page is Invoked thru a Session Call and is a Child Page then it Retrvies "Key Table Field Values" from Parent Page Separated by Commas ( , )
                    ' evOprtnTag is set to the parent's action before the key values are loaded,
                    ' and ProcRetKeyFldValFrmSes then runs a toolbar action of its own.
                    FnChangeColValues("evOprtnTag", Session(StrPrntPrgrm & "PrntTlBarAXN"), False)            'Dynamic Toolbar Action of the Parent Page
                    ProcRetKeyFldValFrmSes(Session(StrPrntPrgrm & "CALLED")) '< Function Call to Collect the Form Primary Key Field Values from the Parent Page in a Session Variable  separated by Commas - ( , )
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------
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


                ' The blank row that FnInitDataset creates has a DBNull CTLID, which FnChkDBNull
                ' turns into "", so that row produces no call.
                StrCtlId = ""
                StrCtlId = Trim(FnChkDBNull(dtTskGrp.Item("CTLID"), "String"))
                StrEnbl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ENABLE"), "String")))
                StrVisib = LCase(Trim(FnChkDBNull(dtTskGrp.Item("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(dtTskGrp.Item("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(dtTskGrp.Item("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(dtTskGrp.Item("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(dtTskGrp.Item("FOCUSTOCTRL"), "String"))


                If StrCtlId <> "" Then

                    ' A row with CTLID TXTSI_No, ENABLE "N" and VISIBLE "Y" yields
                    ' FnTaskGroupsProp('TXTSI_No','n','y','','','').
                    FnOMTaskGroupsProp &= "FnTaskGroupsProp('" & StrCtlId & "','" & StrEnbl & "','" & StrVisib & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf

                    If StrFocusToCtrl <> "" Then
                        ' Each later row with a focus target overwrites the earlier one, so the
                        ' last non-empty FOCUSTOCTRL wins.
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next
            Return FnOMTaskGroupsProp

        Catch
            Throw
        End Try
    End Function
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTask As String = FnOMTaskGroupsProp(dsFlds)
            If StrOMTask <> "" Then
                ' Both branches store the script in ViewState. The only difference is the flag
                ' passed to ProcRegStartOMTask, which is True when a startup script keyed "OMTask"
                ' is already registered.
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, False)
                Else : ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, True)
                End If
                ' ViewState("FocusToCtrl") is never cleared here, so a target set on an earlier
                ' request can still receive focus now.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If

        Catch
            Throw
        End Try
    End Function
    'Assign Captions from Resource File if the Caption is f1,f2 and f3
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnAsgnCapVal As Boolean = False
            ' ResValue <> Nothing is false for both Nothing and "", so an empty resource value
            ' keeps the existing caption.
            If ResValue <> Nothing Then
                ' Looks for the DETAIL/Table element whose PageCtlName equals StrName, then climbs
                ' to its parent to reach its sibling PageCtlCaption.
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
            ' Returns the resource value only when the XML caption was actually replaced. If no
            ' match was found, the caller gets strCaptn back unchanged.
            If blnAsgnCapVal Then
                Return ResValue
            Else : Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ' evOMSessionValue is read as comma-separated key|value pairs. For example,
                ' "BR|001,,X" sets Session("BR") to "001"; the empty entry is skipped, and "X" is
                ' skipped because it has no pipe.
                Dim StrArrSessVarValues() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i As Integer = 0 To StrArrSessVarValues.Length - 1
                    If StrArrSessVarValues(i) <> "" Then
                        Dim StrArrTemp(2) As String
                        ' The two-element allocation above is replaced by FnSplit's array. Any
                        ' text after a second pipe is ignored.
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
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrArrValues() As String
            ' Uses VB Split, which returns a one-element array holding "" for an empty input, so
            ' callers still get an element at index 0.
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
    '---------------------------------------------------------------------------
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        ' Normal calls stash a pending toolbar change whose action (the text before the first #)
        ' differs from ToolTxt. Error-message calls restore the stash only when the current action
        ' matches it again. For example, "M#x" with ToolTxt "V" is moved to ViewState, then a
        ' later error call with ToolTxt "M" puts it back.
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
                ' An unset ViewState entry compares equal to "", so there is nothing to restore on
                ' a first error.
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
    '------------------------------------------------------------------------------------------------------
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            ' Element 2 of the split is the toolbar action and element 3 the SI number. With a
            ' comma separator, "a,b,V,17" puts "17" in TXTSI_No and runs FnToolbarActions("V",
            ' True).
            Dim Strtemp2() As String = Split(KeyWords, StrSeperator)
            Dim i As Integer

            ' The loop handles only index 3; any elements after it are ignored.
            For i = 3 To Strtemp2.Length - 1
                Select Case i
                    Case 3
                        CType(TXTSI_No, TextBox).Text = Strtemp2(3).ToString
                End Select
            Next
            If Strtemp2.Length > 2 Then
                Select Case Strtemp2(2)
                    ' A parent action of "C" keeps ToolTxt as "C" but runs the toolbar action for
                    ' "M".
                    Case "C"
                        ToolTxt.Value = Strtemp2(2)
                        '< Function Call to Carry Out the Dynamic Task Based on the Value Assigned to the Hidden Variable ToolTxt.Value(Set as a Dynamic Toolbar Action Value Passed thru a Session from the Parent Page).
                        FnToolbarActions("M", True)
                    ' An empty action becomes "Z" in both ToolTxt and the action call.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = Strtemp2(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With two elements or fewer, ToolTxt is set to "Z" but no toolbar action runs.
                ToolTxt.Value = "Z"

            End If

        Catch
            Throw
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------
    Public Function FnAsgnSessionVar()
        Try
            ' Takes the first character of OprtnTagTemp when it is set (non-empty), otherwise of
            ' evOprtnTag, and maps "G" to "N". FnRetSessionVar reads the stored action back.
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else : Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else : Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnRetSessionVar()
        Try
            ' Screens with StrScrType "V" always return to "V" regardless of the stored parent
            ' action.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If

            ' The action is written to evOprtnTag before FnAssignToDataset runs.
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------
    Public Function FnSaveValues()
        Try
            FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day, refreshed before every call to objOMan.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Element 1 of the reply is the XML parsed back into dsFlds and ColnEntVar. Element 0
            ' is returned to the caller, and FnExecuteTask runs only after the dataset is
            ' refreshed.
            Dim StrArrRtnVal() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnSaveValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-------------------------------------------------
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Same sequence as FnSaveValues, but through FnFetchFrmDB.
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnRetValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-------------------------------------------------
    'To get the Unauthorised values due to the transaction is initiated 
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' The code matches FnRetValues call for call, so any difference in the rows returned
            ' comes from what is already in ColnEntVar or dsFlds.
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetUnauthorised = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '---------To get History values---------------------------------------------------------------------
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Same fetch sequence as FnRetValues; the method passes nothing extra to mark the
            ' history request.
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetHistoryValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-------------------------------------------------
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Same fetch sequence as FnRetValues; the method passes nothing extra to mark the
            ' draft request.
            Dim StrArrRtnVal() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnGetDraftValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Same sequence through FnDeleteFrmDB. The returned XML is still parsed back into
            ' dsFlds before FnExecuteTask.
            Dim StrArrRtnVal() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnDeleteValues = StrArrRtnVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '--------------------------------------------------------
    'Define the variables and Dataset
    Public Function FnInitDataset()
        Try
            Dim dtRow As DataRow
            Dim dtColln As DataColumnCollection
            'initiating dataset
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            'Declaring 1st table, CRT_tBDPSanction
            dsFlds.Tables.Add("CRT_tBDPSanction")
            dtRow = dsFlds.Tables("CRT_tBDPSanction").NewRow
            ' The single row is added before the columns. Columns added afterwards give that row
            ' DBNull values, which FnChkDBNull later converts.
            dsFlds.Tables("CRT_tBDPSanction").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("CRT_tBDPSanction").Columns()
            With dtColln
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("Branch_Name", System.Type.GetType("System.String"))
                .Add("Date_Of_Receipt", System.Type.GetType("System.String"))
                ' Only the count and amount columns are Double; the date, month and year fields
                ' are kept as strings.
                .Add("No_Of_Ac_Sanctioned", System.Type.GetType("System.Double"))
                .Add("Amount", System.Type.GetType("System.Double"))
                .Add("MonthName", System.Type.GetType("System.String"))
                .Add("YearName", System.Type.GetType("System.String"))
                .Add("Verified_On", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With
            'Declaring 2nd table for Building controls of same dataset  
            dsFlds.Tables.Add("TBLCONTROL")
            dtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
            dtColln = dsFlds.Tables("TBLCONTROL").Columns
            With dtColln
                .Add("HDBRID", System.Type.GetType("System.String"))
            End With
            With dtColln
                .Add("HDNHddnBusdt", System.Type.GetType("System.String"))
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
            ' The blank TBLOMTASK row has no CTLID, so FnOMTaskGroupsProp emits nothing until the
            ' reply from objOMan fills this table.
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
    '------------------------------------------------------------------------------------------------------
End Class
