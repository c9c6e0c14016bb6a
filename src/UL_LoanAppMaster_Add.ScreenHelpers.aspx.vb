' Keeps a loan application page's context, toolbar mode and session values in step across
' postbacks, and wraps its database calls through objOMan. FnInitScrSessions builds a
' pipe-delimited context string in HdnPageQryStrVal, and later members read its parts with
' FnRetPageHdnVal. Toolbar state moves between ToolTxt, HdnDynTlBrChange, ViewState and
' Session("ParentPgAction"). Each database wrapper runs in the same order: FnAssignToDataset,
' stamp evDateTime, send XML built by objXmlMsg, hand the reply back to objXmlMsg, then
' FnExecuteTask. Save and retrieve also copy Name|Value pairs from evOMSessionValue into Session.
Imports System.Xml
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONO.OM_INTACCTS
Partial Public Class UL_LoanAppMaster_Add
	Inherits System.Web.UI.Page


    ''' <summary>
    ''' This file contains information about Individual fields
    ''' </summary>
    ''' <remarks>This class is exclusively used for binding fields, Assigning values, Validations and Calculations</remarks>

#Region " Variables defined "
#End Region

#Region " Page Controls "
#End Region

#Region " Screen Object Required Functions - Start "

	''' <summary>
	''' Rebuilds HdnPageQryStrVal as four pipe-separated parts, MID|SCR|MPT|ACR. Each part comes
	''' from the query string when that key is present and non-empty, otherwise from the same
	''' position of the value held before this call. For example, a postback with no query string
	''' that held "A|B|C|D" keeps "A|B|C|D". A missing key gives Nothing from CStr, which VB
	''' compares equal to "", so it falls back too.
	''' </summary>
	Private Function FnInitScrSessions()
        Try
            'Next Function has to be called for Each SCREEN
            'Retrieves the Parent Screen Details passed as a Query String and retrieves the values.
            Dim TlBrTxt As String
            ' The old value is saved first because the hidden field is overwritten from the next
            ' statement on, while the fallbacks still need positions 1 to 4 of the old string.
            TlBrTxt = HdnPageQryStrVal.Value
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
                HdnPageQryStrVal.Value &= CStr(Request.QueryString("ACR"))
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(TlBrTxt, 4)
            End If
            ' The fourth part goes into HdnStrTag only when it is non-empty, so an empty ACR
            ' leaves any earlier tag in place.
            If Not (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "") Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
        Catch
            Throw
		End Try
	End Function


#End Region

#Region " Screen Specific Functions - Start "
    ''--------------------------------------------------------------------------------------
    ''Screen Specific User defined Fucntion 
    ''--------------------------------------------------------------------------------------
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        ' Ctrl is late-bound, so any object with a Checked property works; one without it throws
        ' at run time and the error is rethrown. The result is "Y" when checked and "N" otherwise.
        Try
            If Ctrl.Checked = True Then Return "Y"
            Return "N"
        Catch
            Throw
        End Try
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        ' This is the inverse of FnRtnBlnValue. Only an exact "Y" checks the control; "y", "" or
        ' any other value unchecks it.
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


    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        ' DBNull becomes "" for "String" and 0 for Int16, Int32, Int64 or Double; case and
        ' surrounding spaces in StrType are ignored. Line breaks are then removed and the result
        ' is trimmed, so " ab" & vbCrLf & "cd " gives "abcd" and a numeric DBNull gives "0".
        Try
            Select Case UCase(Trim(StrType))
                Case Is = UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case Is = UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            strValue = Replace(strValue, Chr(13) & Chr(10), "") 'OM uses the chars inside <![CDATA[   ]]> to validate frmProcCheck and all
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    Private Function FnVerifyChildPage()
        ' A missing CHILD key means not a child page, "YES" means a child page and "NO" means not
        ' a child page. Any other value leaves IsChildPage as it was before it is saved to
        ' ViewState.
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

    Private Function FnGetItAction()
        ' The Session keys are prefixed with part 2 (SCR) of the context string. Only when both
        ' the PrntTlBarAXN and CALLED entries exist does the parent's toolbar action go into
        ' evOprtnTag and the CALLED string get unpacked into key fields.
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


    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String

        ' Emits one client-script line per TBLOMTASK row that has a non-empty CTLID; rows without
        ' one are skipped. Flag columns are lower-cased and DBNull becomes "". A row with CTLID
        ' TXTA, ENABLE N and VISIBLE Y, with the rest empty, gives
        ' FnTaskGroupsProp('TXTA','n','y','','',''). An empty table leaves StrScript as Nothing,
        ' which the caller compares equal to "".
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
                    ' Later rows overwrite earlier ones, so the last kept row with a FOCUSTOCTRL
                    ' value decides the focus target.
                    If Not StrFocToCtrl = "" Then ViewState("FocusToCtrl") = StrFocToCtrl
                End If

                TblDtRow = Nothing

            Next

            Return StrScript
        Catch
            Throw
        End Try

    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        ' The script is stored in ViewState either way. ProcRegStartOMTask gets True only when an
        ' "OMTask" startup script is already registered on the page.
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

                ' FocusToCtrl lives in ViewState, so a value set on an earlier request still
                ' applies here even if this task table named no focus control.
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        ' Finds the first DETAIL/Table element whose PageCtlName equals StrName and overwrites its
        ' first PageCtlCaption child in xmlDoc with ResValue. The method returns ResValue only if
        ' that write happened; otherwise it returns strCaptn unchanged. An empty ResValue equals
        ' vbNullString, so nothing is changed.
        Try
            Dim blnCaptnAsgnd As Boolean
            Dim StrQry, strrtn As String
            Dim ListNodes As XmlNodeList
            Dim OBJNOD As XmlNode

            blnCaptnAsgnd = False
            If Not (ResValue = vbNullString) Then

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

    Private Function FnAssgnSessValFrmOM()
        ' For an evOMSessionValue of "A|1,B|2", Session("A") becomes "1" and Session("B") becomes
        ' "2". An entry "D|x|y" stores only "x", an entry with an empty name is ignored, and a
        ' repeated name keeps the last value.
        Try
            Dim StrSessionVars() As String
            Dim StrValSplit() As String
            Dim Cnt As Integer
            'OM sets the Session Value in the colnvar variable OMSessionValue. The format will be VarName|VarValue. Varname|VarValue follows which is seperated using a COMMA (,)

            'If object is nothing then colnvar will be blank so the value is retrieved
            If FnRtnColValue("evOMSessionValue") <> "" Then

                'This function splits the string according to the COMMA OR else returns the string as the function receives in a string return
                StrSessionVars = FnSplit(FnRtnColValue("evOMSessionValue"), ",")

                'Each value of the String array is checked to see if there is a value
                For Cnt = 0 To StrSessionVars.Length - 1
                    ' Entries look like Name|Value. An entry without a pipe is skipped.
                    If Not StrSessionVars(Cnt) = "" Then
                        ReDim StrValSplit(2)
                        'Splits the string array according to the Pipe character |
                        StrValSplit = FnSplit(StrSessionVars(Cnt), "|")
                        'The Value is assigned to the session according to the string returned. Assigned to the first position string index with the index 0
                        If Not StrValSplit(0) = "" AndAlso StrValSplit.Length > 1 Then Session(StrValSplit(0)) = StrValSplit(1)
                    End If

                Next
            End If

        Catch
            Throw
        End Try
    End Function


    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        ' VB Split of an empty Value returns a one-element array holding "", never an empty array,
        ' so callers can always read index 0.
        Dim srings() As String
        Try
            srings = Split(Value, Splitter)
            Return srings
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


    ''Function to change the record save status
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        ' There are two modes. In normal mode, a pending dynamic toolbar string whose first #-part
        ' differs from ToolTxt is moved into ViewState("DynTlBar") and the hidden field is
        ' cleared. In error mode it is restored only when its first part matches ToolTxt. For
        ' example, "A#rest" with ToolTxt "M" is stashed, and a later error-mode call with ToolTxt
        ' "A" moves it back and clears ViewState.
        Try
            Dim StrDynToolBar As String()
            Dim StrCurrToolBar As String
            Dim DynTlBarArr As String()
            If IsFrmErrMsg = False Then
                If Not (HdnDynTlBrChange.Value = "") Then
                    DynTlBarArr = Split(HdnDynTlBrChange.Value, "#")

                    'To Compare Current Screen Toolbar (ToolTxt.value) with the one in Dynamic Toolbar (DynTlBarArr(0))
                    If Not DynTlBarArr(0) = ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""

                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    StrDynToolBar = Split(ViewState("DynTlBar"), "#")
                    'To check if dynamic toolbar is not in error mode, not necessarily a save action
                    If (StrDynToolBar(0) = ToolTxt.Value) Then
                        ' then complete the session value into hidden variable to enable change back to
                        ' change to original toolbar when back to MAIN-WORKFLOW
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If


        Catch
            Throw
        End Try
    End Function

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        ' KeyWords is split on StrSeperator. Index 3 fills TXTSI_No and index 2 chooses the
        ' toolbar action. For the parts x, y, "E", "123", TXTSI_No becomes "123" and
        ' FnToolbarActions("E", True) runs. "C" is shown in ToolTxt but runs the "M" actions, and
        ' an empty action becomes "Z".
        Try

            Dim ArrySess() As String
            Dim i As Integer
            ArrySess = Split(KeyWords, StrSeperator)

            ' Only index 3 is acted on, so parts after the fourth are ignored, and with fewer than
            ' four parts TXTSI_No keeps its value.
            For i = 3 To ArrySess.Length - 1

                Select Case i
                    Case 3
                        DirectCast(TXTSI_No, TextBox).Text = ArrySess(3).ToString()
                End Select
            Next
            If ArrySess.Length > 2 Then
                Select Case ArrySess(2)
                    Case "C"
                        ToolTxt.Value = ArrySess(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = ArrySess(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With two parts or fewer there is no action, so "Z" is set without calling
                ' FnToolbarActions.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

    '---------------------------------------------------------------------------------------------------------
    'Purpose: To Assign Session variable wrt parent action of this screen, If it is G then call it as N
    '---------------------------------------------------------------------------------------------------------
    Public Function FnAsgnSessionVar()
        ' The temporary ViewState tag takes priority over the evOprtnTag column. Only its first
        ' character is stored, with "G" mapped to "N", so "GX" stores "N" and "MX" stores "M".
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


    '---------------------------------------------------------------------------------------------------------
    'Purpose: To Retrieve the Session variable wrt the parent action 
    '---------------------------------------------------------------------------------------------------------
    Public Function FnRetSessionVar()
        ' This reverses FnAsgnSessionVar: view screens (StrScrType "V") always get "V", and other
        ' screens take ParentPgAction. The action is written to evOprtnTag and then pushed into
        ' the dataset, so both agree before any database call.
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

#End Region

#Region " Function Calls to the OManNew dll"

	Public Function FnSaveValues()
		' RtnEnt(0) is the status string returned to the caller, and RtnEnt(1) is the reply XML
		' handed back to objXmlMsg with ColnEntVar and dsFlds. FnAssgnSessValFrmOM runs after that
		' hand-back because it reads evOMSessionValue from the columns, and FnExecuteTask(False)
		' runs last.
		Try
			Dim RtnEnt() As String
			' Field values are copied into the dataset first so the outgoing XML carries what is
			' on screen.
			FnAssignToDataset()
			' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
			' day.
			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Dim strError As String
            strError = RtnEnt(0)
            FnSaveValues = RtnEnt(0)
            FnAssgnSessValFrmOM()
            FnExecuteTask(False)
		Catch
			Throw
		End Try
	End Function

    Public Function FnRetValues() As String
        ' This follows the same order as FnSaveValues but goes through FnFetchFrmDB, and it also
        ' copies OM session values into Session.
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

	Public Function FnGetUnauthorised() As String
		' This is the fetch path without the session copy; evOMSessionValue is not applied to
		' Session here. FnGetHistoryValues and FnGetDraftValues have the same body, and none of
		' the three sets a column of its own. Any difference in what comes back therefore rests on
		' values already in ColnEntVar and dsFlds.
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
	Public Function FnDeleteValues() As String
		' This uses FnDeleteFrmDB. The reply is still handed back to objXmlMsg, but session values
		' are not copied.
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
#End Region

End Class
