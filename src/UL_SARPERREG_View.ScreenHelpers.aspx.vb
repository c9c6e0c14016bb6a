' Helpers for a screen that edits one record through a remote object manager. FnInitScrSessions
' packs the MID, SCR, MPT and ACR routing values into HdnPageQryStrVal, and FnGetItAction later
' reads its second segment to find the parent screen's session keys. FnInitDataset builds dsFlds
' as three single-row tables, and FnOMTaskGroupsProp turns task rows into client script calls. The
' save, fetch and delete functions each refresh dsFlds, stamp evDateTime, send it as XML through
' objOMan, load the reply back into dsFlds and then run FnExecuteTask(False). State moves between
' calls through hidden fields, ToolTxt, ViewState and Session keys.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Collections.ObjectModel
Imports System.Object
Imports System.Data.Common
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports THEMEPROCBSFRW.FRW
Imports TTUIFRW
Imports TTDateWeb
Imports TTDateClass
Imports TTNumberClass
Imports TTCurrencyClass
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Resources

Imports TTText
Imports THEMEPROCBS.OM_INTACCTS
Imports DAL_INTACCTS
#End Region

Partial Class UL_SARPERREG_View
    Inherits System.Web.UI.Page
#Region "Global Definitions"
#End Region


#Region "Global Variable declarations"

#End Region


#Region "Function to fetch the query string values"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four segments, MID|SCR|MPT|ACR. Each segment comes from the
    ''' query string when the key is present and non-empty, and otherwise from the same position of
    ''' the previous hidden value, so the values survive postbacks that carry no query string.
    ''' Example: ?MID=5&amp;SCR=X&amp;MPT=A&amp;ACR=T gives "5|X|A|T".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' Keep the old value before the field is overwritten, because every fallback below
            ' reads from this copy while the hidden field is being rebuilt.
            Dim StrTemp As String
            StrTemp = HdnPageQryStrVal.Value
            ' Request.QueryString returns Nothing for a missing key, and VB string comparison
            ' treats Nothing as equal to "", so a missing key and an empty key both take the
            ' fallback.
            If Not (Request.QueryString("MID") = "") Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTemp, 1) & "|"
            End If
            If Not (Request.QueryString("SCR") = "") Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 2) & "|"
            End If
            If Not (Request.QueryString("MPT") = "") Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 3) & "|"
            End If
            If Not (Request.QueryString("ACR") = "") Then
                ' The last segment gets no trailing pipe, so the rebuilt value always has exactly
                ' three separators.
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrTemp, 4)
            End If
            ' HdnStrTag is only overwritten when the ACR segment is non-empty, so an empty segment
            ' leaves the earlier tag in place.
            If Not (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "") Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to return Boolean control values"
    ''' <summary>
    ''' Ctrl is late-bound, so any control exposing a Checked property works. Its state maps to the
    ''' "Y"/"N" flag form used for stored values.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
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
#End Region

#Region "Procedure to set the Boolean values"
    ''' <summary>
    ''' Only the exact string "Y" checks the control. Lowercase "y", an empty string or Nothing all
    ''' clear it.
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
#End Region

#Region "Function to check for null values"
    ''' <summary>
    ''' The type name is matched case-insensitively after trimming. DBNull becomes "" for String and
    ''' 0 for the Int16/Int32/Int64 and Double names. Line breaks are then removed, and the trimmed
    ''' String is returned. Example: "ab" &amp; vbCrLf &amp; " c " becomes "ab c", and a DBNull
    ''' Int32 becomes "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64")
                    If IsDBNull(strValue) = True Then strValue = 0
                Case UCase("Double")
                    If IsDBNull(strValue) = True Then strValue = 0
            End Select
            ' CrLf pairs are removed first so each pair goes as one unit. The next two lines then
            ' drop any lone CR or LF.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to verify IsChildPage"
    ''' <summary>
    ''' A missing CHILD key gives False, and "YES" or "NO" (exact case) set the flag. Any other
    ''' value leaves IsChildPage unchanged. The result is copied to ViewState so later postbacks
    ''' keep it.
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
#End Region

#Region "Column Values Initialisation"
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL holding three tables. Each table gets
    ''' exactly one empty row before its string columns are defined. ADO.NET lets columns be added
    ''' after rows exist, and each new column starts as DBNull in that row, which FnChkDBNull turns
    ''' into "".
    ''' </summary>
    Public Function FnInitDataset()
        Try

            Dim dRow As DataRow
            Dim Column As DataColumnCollection

            ' Any earlier dsFlds and its values are discarded here, so this must run before code
            ' that fills or reads the tables.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("CRT_tSARFPERREG")
            dRow = dsFlds.Tables("CRT_tSARFPERREG").NewRow
            dsFlds.Tables("CRT_tSARFPERREG").Rows.Add(dRow)
            Column = dsFlds.Tables("CRT_tSARFPERREG").Columns
            With Column
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("BDPSanRef", System.Type.GetType("System.String"))
                .Add("Branch_ID", System.Type.GetType("System.String"))
                .Add("Nam_Of_Product", System.Type.GetType("System.String"))
                .Add("AccNo", System.Type.GetType("System.String"))
                .Add("Nam_Of_Borrower", System.Type.GetType("System.String"))
                .Add("Loan_Amt_Sanctioned", System.Type.GetType("System.String"))
                .Add("As_On_Date", System.Type.GetType("System.String"))
                .Add("Pre_Dues", System.Type.GetType("System.String"))
                .Add("Int_Pen_Total", System.Type.GetType("System.String"))
                .Add("Dat_Of_ForClosure", System.Type.GetType("System.String"))
                .Add("Dat_Of_Ho_Per", System.Type.GetType("System.String"))
                .Add("Dat_Of_Handle_LAD", System.Type.GetType("System.String"))
                .Add("OriginalFile", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            ' Second table: one row of page-level control settings, including the DynTlBrChange
            ' and DisableAll flags.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dRow)
            Column = dsFlds.Tables("TBLCONTROLDEF").Columns
            With Column
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With

            '' Initialising Data set for OMTASK
            dsFlds.Tables.Add("TBLOMTASK")
            ' Each TBLOMTASK row describes one control. FnOMTaskGroupsProp reads exactly these
            ' column names.
            dRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dRow)
            Column = dsFlds.Tables("TBLOMTASK").Columns
            With Column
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
#End Region


#Region "Getting It Action"

    ''' <summary>
    ''' The parent screen is identified by the SCR segment of HdnPageQryStrVal, so FnInitScrSessions
    ''' must already have run. Example: SCR "X" reads Session("XPrntTlBarAXN") and
    ''' Session("XCALLED"). Only when both exist does it set evOprtnTag from the parent's toolbar
    ''' action and restore the key fields from the CALLED value.
    ''' </summary>
    Private Function FnGetItAction()
        Try

            Dim StrParentSession As String
            StrParentSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrParentSession & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrParentSession & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrParentSession & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrParentSession & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "OMTaskGroupsProp"
    ''' <summary>
    ''' Emits one FnTaskGroupsProp(...) script line per row with a non-empty CTLID. Flags are
    ''' lowercased while the ID keeps its case. Example: CTLID "txtA", ENABLE "Y", VISIBLE "N" and
    ''' the rest empty give FnTaskGroupsProp('txtA','y','n','','','') followed by CRLF. With no such
    ''' rows the result is Nothing, which VB string comparison treats as empty.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim intLoop As Integer
            Dim dRow As System.Data.DataRow
            Dim CtlID As String
            Dim CtlEnabled As String
            Dim RowHide As String
            Dim CtlVisible As String
            Dim CtlReadOnly As String
            Dim ClearCtl As String
            Dim FocusToCtl As String

            Dim StrOMTaskGroup As String
            For intLoop = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dRow = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                CtlID = ""
                CtlID = Trim(FnChkDBNull(dRow.Item("CTLID"), "String"))
                CtlEnabled = LCase(Trim(FnChkDBNull(dRow.Item("ENABLE"), "String")))
                CtlVisible = LCase(Trim(FnChkDBNull(dRow.Item("VISIBLE"), "String")))
                CtlReadOnly = LCase(Trim(FnChkDBNull(dRow.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(dRow.Item("ROWHIDE"), "String")))
                ClearCtl = LCase(Trim(FnChkDBNull(dRow.Item("CLEARCTL"), "String")))
                FocusToCtl = Trim(FnChkDBNull(dRow.Item("FOCUSTOCTRL"), "String"))
                If Not CtlID = "" Then
                    StrOMTaskGroup &= "FnTaskGroupsProp('" & CtlID & "','" & CtlEnabled & "','" & CtlVisible & "','" & CtlReadOnly & "','" & RowHide & "','" & ClearCtl & "')" & vbCrLf
                    ' FOCUSTOCTRL only counts on rows with a CTLID. When several rows set it, the
                    ' last one overwrites the others in ViewState.
                    If Not FocusToCtl = "" Then
                        ViewState("FocusToCtrl") = FocusToCtl
                    End If
                End If
            Next
            Return StrOMTaskGroup
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedure to Get the OM Task Group"
    ''' <summary>
    ''' Keeps the generated script in ViewState("OMTaskGroup") and hands it to ProcRegStartOMTask.
    ''' The flag tells ProcRegStartOMTask whether a startup script under the "OMTask" key is already
    ''' registered on this page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTask As String
            StrOMTask = FnOMTaskGroupsProp(dsFlds)
            If StrOMTask <> "" Then
                If Me.IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTask
                    ProcRegStartOMTask(StrOMTask, True)
                End If
                ' ViewState keeps FocusToCtrl across postbacks and nothing here clears it. A focus
                ' target from an earlier request can therefore still apply.
                If ViewState("FocusToCtrl") <> Nothing Then SetFocus(ViewState("FocusToCtrl"))
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnAsgnCaptn to assign Label Caption"
    ''' <summary>
    ''' Finds the DETAIL/Table element whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption with ResValue, changing xmlDoc in place. Example: StrName "lblA" with
    ''' ResValue "Amount" and a matching node returns "Amount". An empty or Nothing ResValue, or no
    ''' matching node, returns strCaptn unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim BlnCaptnExec As Boolean = False
            If Not ResValue = Nothing Then
                Dim strXpathNode As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim nodeg As XmlNode = xmlDoc.SelectSingleNode(strXpathNode)
                If Not IsNothing(nodeg) Then
                    Dim nlst As XmlNodeList = nodeg.ParentNode.SelectNodes("PageCtlCaption")
                    If nlst.Count > 0 Then
                        nlst.Item(0).InnerText = ResValue
                        BlnCaptnExec = True
                    End If
                End If
            End If
            If BlnCaptnExec = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Assign the Session Values from OM"
    ''' <summary>
    ''' Expects evOMSessionValue as comma-separated key|value pairs. Example: "A|1,B|2" sets
    ''' Session("A")="1" and Session("B")="2". Empty items, items with no pipe and items with an
    ''' empty key are skipped. Any text after a second pipe is ignored.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If Not (FnRtnColValue("evOMSessionValue") = "") Then
                Dim strValues() As String
                Dim intLoop As Integer
                strValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intLoop = 0 To strValues.Length - 1
                    Dim StrSep(2) As String
                    If Not (strValues(intLoop) = "") Then
                        StrSep = FnSplit(strValues(intLoop), "|")
                        ' The length check matters because an item with no "|" splits into a
                        ' single element, and StrSep(1) would then be out of range.
                        If Not StrSep(0) = "" AndAlso StrSep.Length > 1 Then Session(StrSep(0)) = StrSep(1)
                    End If
                Next

            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Split to sub string"
    ''To Split String to substring based on the given splitter
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            ' Split keeps empty elements for adjacent or trailing separators. Callers such as
            ' FnAssgnSessValFrmOM skip those empty entries.
            FnSplit = Split(Value, Splitter)
            Return FnSplit
        Catch
            Throw
        End Try
    End Function
#End Region


#Region "Function to perform control related functions on OM (SPECIFIC - BY CONTROL)"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            End Select
        Catch
            Throw
        End Try
    End Function
#End Region


#Region "Function to check the dynamic toolbar change from the error message"
    ''' <summary>
    ''' Moves a pending toolbar change between HdnDynTlBrChange and ViewState("DynTlBar"), keyed by
    ''' the text before the first "#". Example: hidden "M#123" while ToolTxt is "V" is parked in
    ''' ViewState and the hidden field is cleared. A later error-message call made while ToolTxt is
    ''' "M" puts "M#123" back into the hidden field.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            '       record modified redirect after storing the ID in hdn variable
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim StrTemArr() As String
                    StrTemArr = Split(HdnDynTlBrChange.Value, "#")
                    If StrTemArr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' An unset ViewState entry is Nothing, which compares equal to "", so this branch
                ' does nothing until a value has been parked.
                If ViewState("DynTlBar") <> "" Then
                    Dim StrTemArr() As String
                    StrTemArr = Split(ViewState("DynTlBar"), "#")
                    If StrTemArr(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If

                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedure To Retrieve the values from key fields"
    ''' <summary>
    ''' KeyWords is split on StrSeperator. FnGetItAction passes it the parent's CALLED session
    ''' value. Example: three values whose third is "E" set ToolTxt to "E" and run
    ''' FnToolbarActions("E", True).
    ''' </summary>
    Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try

            Dim FldValue() As String
            Dim intLoopCols As Integer
            Dim intArrlen As Integer

            FldValue = Split(KeyWords, StrSeperator)
            intArrlen = FldValue.Length - 1
            For intLoopCols = 3 To intArrlen
            Next
            ' The third separated value is the toolbar tag. "C" is shown as "C" but runs the "M"
            ' toolbar actions, and an empty tag becomes "Z". With two or fewer values, ToolTxt is set
            ' to "Z" without running any toolbar action.
            Select Case FldValue.Length
                Case Is > 2
                    Dim strEndTag As String
                    strEndTag = FldValue(2)
                    Select Case strEndTag
                        Case "C"
                            ToolTxt.Value = FldValue(2)
                            FnToolbarActions("M", True)
                        Case ""
                            ToolTxt.Value = "Z"
                            FnToolbarActions("Z", True)
                        Case Else
                            ToolTxt.Value = FldValue(2)
                            FnToolbarActions(ToolTxt.Value, True)
                    End Select
                Case Else
                    ToolTxt.Value = "Z"
            End Select
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Assign the Session Variable"
    ''' <summary>
    ''' Stores the first character of the current operation tag as ParentPgAction for another page
    ''' to read. ViewState("OprtnTagTemp") takes precedence over the evOprtnTag column, and a
    ''' leading "G" is stored as "N". Example: "GX" gives "N" and "M1" gives "M".
    ''' </summary>
    Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left((FnRtnColValue("evOprtnTag")), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left((FnRtnColValue("evOprtnTag")), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Retrieve the Session Variable"
    ''' <summary>
    ''' Reads back what FnAsgnSessionVar stored, except that screen type "V" always forces "V". The
    ''' chosen action goes into ToolTxt and evOprtnTag, and FnAssignToDataset then runs so the
    ''' dataset reflects it.
    ''' </summary>
    Function FnRetSessionVar()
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
#End Region

#Region "Function to Save Values"
    ''' <summary>
    ''' FnAssignToDataset runs first so the XML carries the current form values. evDateTime is the
    ''' date in Global_asax.DateFormat, two spaces, then the time of day. FnSetToDB returns two
    ''' strings: element 1 is XML reloaded into dsFlds, and element 0 is returned.
    ''' FnExecuteTask(False) runs after the reload so it sees the returned data.
    ''' </summary>
    Function FnSaveValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Retrieve Values"
    ''' <summary>
    ''' Same flow as FnSaveValues, but the request goes through FnFetchFrmDB, so dsFlds ends up
    ''' holding the fetched record.
    ''' </summary>
    Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the Unauthorised  Values "
    ''' <summary>
    ''' The body matches FnRetValues line for line. Any difference in what comes back must come from
    ''' the values already in dsFlds or other shared fields when it is called.
    ''' </summary>
    Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the History Values "
    ''' <summary>
    ''' Same fetch flow as FnRetValues and FnGetUnauthorised, returning element 0 of the manager's
    ''' reply after dsFlds is reloaded from element 1.
    ''' </summary>
    Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the Draft Values "
    ''' <summary>
    ''' Identical to the other fetch functions. Only the state set up before the call can make it
    ''' return draft data.
    ''' </summary>
    Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Delete Values"
    ''' <summary>
    ''' Same flow as FnSaveValues, but the request goes through FnDeleteFrmDB. The reply is still
    ''' loaded into dsFlds, and FnExecuteTask(False) still runs afterwards.
    ''' </summary>
    Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strArrVal(1) As String
            strArrVal = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strArrVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strArrVal(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
