' Supports the SARFAESI add page by normalising request and database values, building client
' script and drop-down lists from rows returned by the OM object, and routing save and fetch
' requests through objOMan. Field values travel as XML built by objXmlMsg from ColnEntVar and
' dsFlds. Each save or fetch call first runs FnAssignToDataset, then stamps evDateTime, sends the
' XML, and passes the reply back through objXmlMsg before FnExecuteTask(False) runs. State is
' shared between postbacks through the hidden fields HdnPageQryStrVal and HdnDynTlBrChange,
' several ViewState keys and Session entries keyed by the SCR part of the query-string value.
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDateWeb.DateWeb
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System.Security.Principal
Imports System.Threading
Imports TTtext.FRW

Partial Public Class UL_SARFAESI_Add
 Inherits System.Web.UI.Page

#Region "Script Initialization and basic page functions"

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as "MID|SCR|MPT|ACR". Each part comes from the query string when
    ''' it is present, otherwise from FnRetPageHdnVal on the previous hidden value at the same
    ''' index, so the parameters survive postbacks whose URL lacks them.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is captured before any overwrite because every fallback below reads
            ' from it.
            Dim StrPgStTag As String
            StrPgStTag = HdnPageQryStrVal.Value
            ' In VB string comparison a missing key (Nothing) equals "", so absent and empty
            ' parameters both take the fallback branch.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPgStTag, 1) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPgStTag, 2) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPgStTag, 3) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' The last part gets no trailing pipe, so the value always has four parts.
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPgStTag, 4)
            End If
            ' HdnStrTag is only overwritten when the ACR part is non-empty; otherwise it keeps
            ' whatever it held before.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late bound, so any control with a Checked member works; True gives "Y" and anything
    ''' else gives "N".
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

    ''' <summary>
    ''' Only an exact "Y" checks the control; "y", "", Nothing or any other text unchecks it.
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
    ''' For "String" a DBNull becomes "", and for the four numeric type names it becomes 0; the type
    ''' name is trimmed and compared case-insensitively. Line breaks are then removed and the value
    ''' trimmed, so the result is text: DBNull with "Int32" gives "0", and " 12" &amp; vbCrLf gives
    ''' "12".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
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
            ' Breaks are deleted, not replaced by spaces, so "a" & vbCrLf & "b" becomes "ab".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' A missing CHILD gives False, "YES" gives True and "NO" gives False; any other value leaves
    ''' IsChildPage as it was. The result is copied into ViewState so it persists across postbacks.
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
    ''' The session keys are prefixed with the SCR part of HdnPageQryStrVal. Only when both the
    ''' PrntTlBarAXN and CALLED entries exist is evOprtnTag set, and that happens before
    ''' ProcRetKeyFldValFrmSes fills the key text boxes and runs the toolbar action.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim PageQrStrng As String
            PageQrStrng = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(PageQrStrng & "PrntTlBarAXN") IsNot Nothing Then
                If Session(PageQrStrng & "CALLED") IsNot Nothing Then
                    FnChangeColValues("evOprtnTag", CStr(Session(PageQrStrng & "PrntTlBarAXN")), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(PageQrStrng & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "OM Task setting Based on OMTasks Table"
    ''' <summary>
    ''' Emits one FnTaskGroupsProp(...) script call per TBLOMTASK row with a non-empty CTLID, with
    ''' the flags lowercased and the calls joined by CRLF. A row with CTLID "TXTBrID" and ENABLE "N"
    ''' yields "FnTaskGroupsProp('TXTBrID','n',...)". If no row qualifies, StrFnCall stays Nothing.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try

            Dim StrFnCall As String
            For intRow As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim drowFlds As DataRow
                Dim CTLProp As String
                Dim ENABLE As String
                Dim VISIBLE As String
                Dim [READONLY] As String
                Dim ROWHIDE As String
                Dim CLEARCTL As String
                Dim FOCUSTOCTRL As String
                drowFlds = dsFlds.Tables("TBLOMTASK").Rows(intRow)
                CTLProp = ""
                ' CTLID and FOCUSTOCTRL keep their case because they name controls. The other
                ' flags are lowercased for the script.
                CTLProp = Trim(FnChkDBNull(drowFlds.Item("CTLID"), "String"))
                ENABLE = LCase(Trim(FnChkDBNull(drowFlds.Item("ENABLE"), "String")))
                VISIBLE = LCase(Trim(FnChkDBNull(drowFlds.Item("VISIBLE"), "String")))
                [READONLY] = LCase(Trim(FnChkDBNull(drowFlds.Item("READONLY"), "String")))
                ROWHIDE = LCase(Trim(FnChkDBNull(drowFlds.Item("ROWHIDE"), "String")))
                CLEARCTL = LCase(Trim(FnChkDBNull(drowFlds.Item("CLEARCTL"), "String")))
                FOCUSTOCTRL = Trim(FnChkDBNull(drowFlds.Item("FOCUSTOCTRL"), "String"))
                If CTLProp <> "" Then
                    StrFnCall += "FnTaskGroupsProp('" & CTLProp & "','" & ENABLE & "','" & VISIBLE & "','" & [READONLY] & "','" & ROWHIDE & "','" & CLEARCTL & "')" & vbCrLf
                    ' FocusToCtrl is read only from rows that have a CTLID, and the last non-empty
                    ' value wins.
                    If FOCUSTOCTRL <> "" Then
                        ViewState("FocusToCtrl") = FOCUSTOCTRL
                    End If
                End If
                drowFlds = Nothing
            Next
            Return StrFnCall
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Nothing or "" from FnOMTaskGroupsProp skips everything. Otherwise the script is kept in
    ''' ViewState and registered, and the second argument tells ProcRegStartOMTask whether an
    ''' "OMTask" startup script is already registered in this request.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTaskGroup As String
            StrOMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If StrOMTaskGroup <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, True)
                End If
                ' This method never clears FocusToCtrl, so a value stored on an earlier postback
                ' can still set focus here.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Dynamic Caption Assignment"
    ''' <summary>
    ''' When ResValue is given, finds the DETAIL/Table element whose PageCtlName equals StrName and
    ''' writes ResValue into its first PageCtlCaption, which changes xmlDoc in place. ResValue is
    ''' returned only if that write happened; otherwise strCaptn comes back unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim BlnFlag As Boolean
            Dim node As XmlNode
            Dim xChildNode As XmlNodeList
            BlnFlag = False
            ' An empty ResValue compares equal to Nothing, so "" never overwrites a caption.
            If ResValue <> Nothing Then
                node = xmlDoc.SelectSingleNode("DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName")
                If Not IsNothing(node) Then
                    xChildNode = node.ParentNode.SelectNodes("PageCtlCaption")
                    If xChildNode.Count > 0 Then
                        xChildNode.Item(0).InnerText = ResValue
                        BlnFlag = True
                    End If
                End If
            End If
            If BlnFlag Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Task by Om Based on Condition"
    'this function was called from OM by passing Session Variables
    Private Function FnAssgnSessValFrmOM()
        ' evOMSessionValue is read as comma-separated "key|value" pairs. For example,
        ' "A|1,B|,|3,C" sets Session("A")="1" and Session("B")="", and skips "|3" (empty key) and
        ' "C" (no value part). Parts after the second "|" are ignored.
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim SesVar() As String
                SesVar = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i As Integer = 0 To SesVar.Length - 1
                    If SesVar(i) <> "" Then
                        Dim SesKeyValue(2) As String
                        SesKeyValue = FnSplit(SesVar(i), "|")
                        If SesKeyValue(0) <> "" AndAlso SesKeyValue.Length > 1 Then
                            Session(SesKeyValue(0)) = SesKeyValue(1)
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
#End Region


#Region "OM specific Control by Ctl Based Tasks"
    ''' <summary>
    ''' Refills one of three drop-downs, chosen by control id, with purpose " ". Any other id does
    ''' nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOImmovable"
                    FnFillcombo(CBOImmovable, " ")
                    Exit Function
                Case "CBOWrittenoff"
                    FnFillcombo(CBOWrittenoff, " ")
                    Exit Function
                Case "CBOPendingSarfaesi"
                    FnFillcombo(CBOPendingSarfaesi, " ")
                    Exit Function

            End Select
        Catch
            Throw
        End Try
    End Function

#End Region
    ''' <summary>
    ''' In normal mode, a pending "action#..." value in HdnDynTlBrChange whose first part differs
    ''' from ToolTxt moves into ViewState and the field is cleared. In error mode it moves back only
    ''' when its first part now equals ToolTxt. For example, "M#x" is stored while ToolTxt is "A"
    ''' and restored once ToolTxt is "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim SplitVal() As String
                    SplitVal = Split(HdnDynTlBrChange.Value, "#")
                    If SplitVal(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' A missing ViewState entry compares equal to "", so the branch is skipped.
                If ViewState("DynTlBar") <> "" Then
                    Dim SplitVal() As String
                    SplitVal = Split(CStr(ViewState("DynTlBar")), "#")
                    If SplitVal(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = CStr(ViewState("DynTlBar"))
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    'Dynanic Combo Filling on Load of page Based on ColnEntVar 

    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        ' Stamps evDateTime, asks objOMan for list items using the purpose and the current field
        ' XML, and rebuilds the list with a leading "<Select>" item whose value is empty. With two
        ' or more columns, column 0 is the text and column 1 the value; with one column, column 0
        ' serves as both.
        Try
            Dim strOPfield As String = "<Select>"
            Dim StrOPVal As String = ""
            Dim dsListItem As DataSet
            Dim dtListItem As DataTable
            Dim IntRows As Integer
            Dim IntCounter As Integer

            ' evDateTime is the date in Global_asax.DateFormat, two spaces, then the time of day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListItem = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The previous selection is captured before Items.Clear removes it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strOPfield = ctrlName.SelectedItem.Text
                StrOPVal = ctrlName.SelectedItem.Value
            End If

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
            ' The old value is reselected only if the new list still contains it. Otherwise the
            ' list is left to its default first item, "<Select>".
            Dim SelItem As ListItem = ctrlName.Items.FindByValue(CStr(FnChkDBNull(StrOPVal, "String")))
            If SelItem IsNot Nothing Then
                SelItem.Selected = True
            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parses the XML text into a DataSet and sets every column of its first table to element
    ''' mapping, so GetXml writes each column as a child element rather than an attribute. Blank or
    ''' whitespace input returns "".
    ''' </summary>
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try
            Dim Tmpdset As DataSet
            If Trim(HdnCtlName) <> "" Then
                Tmpdset = New DataSet
                Tmpdset = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each drcol As DataColumn In Tmpdset.Tables(0).Columns
                    drcol.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = Tmpdset.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits KeyWords by StrSeperator. Parts 3 to 6 fill the branch, product, account and
    ''' op-number boxes, as far as the array reaches, and part 2 selects the toolbar action. With
    ''' six parts the op-number box is untouched, and parts beyond index 6 are ignored.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim MsgVal() As String
            MsgVal = Split(KeyWords, StrSeperator)
            For IntLoopVar As Integer = 3 To MsgVal.Length - 1
                Select Case IntLoopVar
                    Case 3
                        ''base branch id
                        CType(TXTBrID, TextBox).Text = MsgVal(3).ToString()
                    Case 4
                        '' product id
                        CType(TXTPrdID, TextBox).Text = MsgVal(4).ToString()
                    Case 5
                        ''account id
                        CType(TXTAcctID, TextBox).Text = MsgVal(5).ToString()
                    Case 6
                        '' op no
                        CType(TXTOpNo, TextBox).Text = MsgVal(6).ToString()
                End Select
            Next
            If MsgVal.Length > 2 Then
                ' "C" is shown in ToolTxt but runs the "M" action. An empty part shows and runs
                ' "Z", and any other value runs itself.
                Select Case MsgVal(2)
                    Case "C"
                        ToolTxt.Value = MsgVal(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = MsgVal(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select

            Else
                ' With fewer than three parts the page shows "Z" but runs no toolbar action.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

#Region "Common Function to Add, View,Update,Delete,Cancel,Forward : By Val"
    ''' <summary>
    ''' Stores the first letter of OprtnTagTemp, or of evOprtnTag when that ViewState entry is
    ''' empty, as Session("ParentPgAction"), with "G" mapped to "N". So "GX" stores "N" and "M1"
    ''' stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try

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
    ''' Restores the action saved by FnAsgnSessionVar, except that screen type "V" always forces
    ''' "V". The action is then written to evOprtnTag before FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try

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
    ''' <summary>
    ''' FnAssignToDataset must run first so the XML sent reflects the controls. Element 0 of the
    ''' FnSetToDB reply is returned, and element 1 is handed to FuncGetXMLString with ColnEntVar,
    ''' dsFlds and the error and schema strings before FnExecuteTask(False).
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim dsOPField() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' blnAllowOverride is passed as its text, "True" or "False", whereas the fetch methods
            ' pass it directly.
            dsOPField = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(dsOPField(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = dsOPField(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same sequence as FnSaveValues but calls FnFetchFrmDB.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim dsOPField() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsOPField = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(dsOPField(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = dsOPField(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body matches FnRetValues line for line, so any difference in what comes back depends
    ''' only on the values already in ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim dsOPField() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsOPField = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(dsOPField(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = dsOPField(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The same fetch sequence as FnRetValues, returning element 0 of the reply.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim dsOPField() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsOPField = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(dsOPField(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = dsOPField(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The same fetch sequence as FnRetValues; element 1 of the reply goes to FuncGetXMLString
    ''' before FnExecuteTask(False).
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim dsOPField() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsOPField = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(dsOPField(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = dsOPField(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
