' Helper routines for the penalty waiver register view page. FnInitScrSessions rebuilds a
' pipe-delimited query-string state in a hidden field, and session, view state and toolbar helpers
' carry the current action between parent and child pages. FnOMTaskGroupsProp and FnGetOMTaskGroup
' turn rows of the TBLOMTASK table into client-side script calls. FnInitDataset builds the shape
' of dsFlds. Each database method runs FnAssignToDataset and stamps evDateTime, then serializes
' ColnEntVar and dsFlds through objXmlMsg.FuncSetXMLString and hands the result to objOMan. It
' passes element 1 of the returned array back through FuncGetXMLString, returns element 0 and
' finishes with FnExecuteTask(False).
Imports System.Data
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Xml
Imports System.Web.UI
Imports System.Xml.XPath
Imports System
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBS.OM_INTACCTS
Imports DAL_INTACCTS

Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page

#Region "Controls"
#End Region

#Region "Class Wide variable declarations"
#End Region

#Region "Init Screen Session Variables"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four pieces "MID|SCR|MPT|ACR". Each piece comes from the query
    ''' string when present, otherwise from FnRetPageHdnVal at positions 1 to 4 of the previous
    ''' hidden value. For example, MID=M1, SCR=S2, MPT=P3 and ACR=K give "M1|S2|P3|K".
    ''' </summary>
    Private Function FnInitScrSessions() As Object
        Try
            Dim strTemp As String
            ' The old value is saved first because the hidden field is overwritten piece by piece
            ' below, and the fallbacks must read the previous request's value, not the partly
            ' built new one.
            strTemp = HdnPageQryStrVal.Value

            'Module Name
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strTemp, 1) & "|"
            End If

            'Screen Code
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 2) & "|"
            End If

            'Product TId
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 3) & "|"
            End If

            'Key Field/Value Pairs
            If Request.QueryString("ACR") <> "" Then
                ' No pipe follows the fourth piece, so the key field/value text is always the tail
                ' of the string.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strTemp, 4)
            End If

            ' HdnStrTag is only overwritten when the fourth piece is non-empty; otherwise it keeps
            ' whatever value it already had.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            ' A bare Throw rethrows the caught exception with its original stack, the same pattern
            ' every method here uses.
            Throw                                                                                   ' Function FnInitScrSessions
        End Try
    End Function
#End Region

#Region "Radio Button Return Selected Value"
    ''' <summary>
    ''' Ctrl is late-bound, so any object exposing a Checked property works. A checked control gives
    ''' "Y" and anything else gives "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            Return IIf(Ctrl.Checked = True, "Y", "N")

        Catch
            Throw                                                                                   ' Function FnRtnBlnValue
        End Try
    End Function
#End Region

#Region "Radio Button Check / Uncheck"
    ''' <summary>
    ''' Only the exact value "Y" checks the control; any other value, including Nothing or "",
    ''' unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If

        Catch
            Throw                                                                                   ' Function FnSetBlnValue
        End Try
    End Function
#End Region

#Region "Check NULL"
    ''' <summary>
    ''' The type name is trimmed and upper-cased before matching, so " int32 " matches Int32. DBNull
    ''' becomes "" for String and 0 for the integer and Double names, and the value comes back
    ''' trimmed as a string, so a numeric DBNull returns "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String") : If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64") : If IsDBNull(strValue) Then strValue = 0
                Case UCase("Double") : If IsDBNull(strValue) Then strValue = 0

            End Select
            ' CRLF pairs are removed first, then lone CR and LF, so "A" & vbCrLf & "B" becomes
            ' "AB" and every line break is stripped.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)

        Catch
            Throw                                                                                   ' Function FnChkDBNull
        End Try
    End Function
#End Region

#Region "Childpage identity Function"
    ''' <summary>
    ''' CHILD=YES sets IsChildPage True, while a missing parameter or NO sets it False. Any other
    ''' value leaves IsChildPage unchanged before it is copied to ViewState for later postbacks.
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

#Region " To get the action to be taken by the child page "
    ''' <summary>
    ''' The screen code (position 2 of HdnPageQryStrVal) prefixes the session keys. Nothing happens
    ''' unless both "&lt;SCR&gt;PrntTlBarAXN" and "&lt;SCR&gt;CALLED" are set.
    ''' </summary>
    Private Function FnGetItAction() As Object
        Try
            Dim strHdnValue As String
            strHdnValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(strHdnValue & "PrntTlBarAXN") Is Nothing) Then
                If Not (Session(strHdnValue & "CALLED") Is Nothing) Then
                    ' The parent's toolbar action is written to evOprtnTag before the CALLED
                    ' string is processed, because ProcRetKeyFldValFrmSes goes on to run toolbar
                    ' actions.
                    Call FnChangeColValues("evOprtnTag", CStr(Session(strHdnValue & "PrntTlBarAXN")), False)
                    Call ProcRetKeyFldValFrmSes(Session(strHdnValue & "CALLED"))                    ' Procedure to fetch the Key Field values from the Session object based on the Key Words
                End If
            End If                                                                                  ' If block with key value session not nothing
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Forming Tasks to be performed by the child page"
    ''' <summary>
    ''' Appends one FnTaskGroupsProp(...) script call per row, each ended with CRLF, with the flag
    ''' values lower-cased. For example, CTLID=txtA, ENABLE=TRUE and VISIBLE=False give
    ''' "FnTaskGroupsProp('txtA','true','false','','','')". An empty table returns Nothing, which
    ''' callers compare as "".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim CntI As Integer
            Dim CtrlID, Enable, Visible, [Readonly], RowHide, FocusToCtrl, ClearCtl As String
            With dsFlds.Tables("TBLOMTASK")
                For CntI = 0 To .Rows.Count - 1
                    With .Rows(CntI)
                        CtrlID = ""
                        CtrlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                        Enable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                        Visible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                        [Readonly] = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                        RowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                        ClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                        FocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))

                        ' Rows with a blank CTLID are skipped, including the blank row
                        ' FnInitDataset adds, and their FOCUSTOCTRL is ignored. When several rows
                        ' name a focus control, the last one wins.
                        If CtrlID <> "" Then
                            FnOMTaskGroupsProp = FnOMTaskGroupsProp & "FnTaskGroupsProp('" & CtrlID & "','" & Enable & _
                                                 "','" & Visible & "','" & [Readonly] & "','" & RowHide & _
                                                  "','" & ClearCtl & "')" & vbCrLf
                            If FocusToCtrl <> "" Then ViewState("FocusToCtrl") = FocusToCtrl ' Assigning the Cntrl to be focused
                        End If

                    End With
                Next
            End With
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Getting the OM Task Groups Property based on the functionid, Version No and Source From"
    ''' <summary>
    ''' Builds the task script and, when it is non-empty, stores it in ViewState("OMTaskGroup") and
    ''' registers it. The second argument to ProcRegStartOMTask is True only when a startup script
    ''' keyed "OMTask" is already registered on the page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet) As Object
        Try
            Dim StringTaskGroup As String
            StringTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If StringTaskGroup <> "" Then
                If IsStartupScriptRegistered("OMTask") = 0 Then
                    ViewState("OMTaskGroup") = StringTaskGroup
                    Call ProcRegStartOMTask(StringTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = StringTaskGroup
                    Call ProcRegStartOMTask(StringTaskGroup, True)
                End If
                ' FocusToCtrl lives in ViewState, so a value set on an earlier postback still
                ' moves focus here even if no current row names one.
                If ViewState("FocusToCtrl") <> Nothing Then Call SetFocus(CStr(ViewState("FocusToCtrl"))) ' Focuses to the control
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Over Riding the Caption value based on the LangCode recd"
    ''' <summary>
    ''' Looks for the Table element under the DETAIL root whose PageCtlName equals StrName, and
    ''' overwrites its first PageCtlCaption in xmlDoc itself. It returns ResValue when a caption was
    ''' replaced and strCaptn otherwise. A Nothing or empty ResValue skips the lookup.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnFnd As Boolean
        Dim XmlNlst As XmlNodeList
        Dim XmlNd As XmlNode
        Dim StrXpath As String
        Try
            blnFnd = False
            If ResValue <> Nothing Then
                StrXpath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XmlNd = xmlDoc.SelectSingleNode(StrXpath)
                If Not IsNothing(XmlNd) Then
                    XmlNlst = XmlNd.ParentNode.SelectNodes("PageCtlCaption")
                    ' In a single-line If, both colon-separated statements are conditional, so
                    ' blnFnd is only set when a caption node exists.
                    If XmlNlst.Count > 0 Then XmlNlst.Item(0).InnerText = ResValue : blnFnd = True
                End If
            End If
            If blnFnd = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Assiging to session object the values sent from OM "
    ''' <summary>
    ''' Expects evOMSessionValue as "key|value,key|value". For "Cust|42,|x,Flag,a|b|c",
    ''' Session("Cust")="42" and Session("a")="b". "|x" is dropped for its empty key and "Flag" for
    ''' having no value part. Parts after the second are ignored.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM() As Object
        Try
            Dim strOMTagVal(), strOMTagVal1() As String
            Dim intI, intLen As Integer
            If FnRtnColValue("evOMSessionValue") <> "" Then
                strOMTagVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intLen = strOMTagVal.Length - 1
                For intI = 0 To intLen
                    If strOMTagVal(intI) <> "" Then
                        ' The ReDim result is replaced at once by the array FnSplit returns, so
                        ' the array's length is set by the split.
                        ReDim strOMTagVal1(2)
                        strOMTagVal1 = FnSplit(strOMTagVal(intI), "|")

                        If strOMTagVal1(0) <> "" AndAlso strOMTagVal1.Length > 1 Then
                            Session(strOMTagVal1(0)) = strOMTagVal1(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Split Function"
    ''' <summary>
    ''' VB Split returns a one-element array holding "" for an empty or Nothing input, so callers
    ''' still get index 0.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        FnSplit = Nothing
        Try
            FnSplit = Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Control Specific Task for Page related Objects"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CstId"

            End Select
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Modify the record status while editing"
    ''' <summary>
    ''' Moves a "#"-separated value between HdnDynTlBrChange and ViewState("DynTlBar"), keyed on
    ''' whether its first element matches ToolTxt. Normally, hidden "M#x" with ToolTxt "A" is parked
    ''' in ViewState and the field is cleared. On the error-message path, a parked value whose first
    ''' element equals ToolTxt is put back and ViewState is cleared.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrEleArray() As String
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    StrEleArray = Split(HdnDynTlBrChange.Value, "#")
                    If StrEleArray(0) <> ToolTxt.Value Then             'If user is editing the record updating Tag as M.
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                'If Wrong pass word is given then retaining the tag to Modify.
                If ViewState("DynTlBar") <> "" Then
                    StrEleArray = Split(ViewState("DynTlBar"), "#")
                    If StrEleArray(0) = ToolTxt.Value Then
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

#Region "  Process Return Key Field Values from Session "
    ''' <summary>
    ''' Splits the CALLED string on StrSeperator and lets element 2 pick the toolbar action. "C"
    ''' sets ToolTxt to "C" but runs FnToolbarActions("M"), and "" sets and runs "Z". Any other
    ''' value is set and run as is. With fewer than three elements, ToolTxt becomes "Z" and no
    ''' toolbar action runs.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim strKeyFldValPairs() As String
            Dim intCtr, intLen As Integer
            strKeyFldValPairs = Split(KeyWords, StrSeperator)                                       'Get the Key Field value pairs based on the Seperator
            intLen = strKeyFldValPairs.Length - 1

            For intCtr = 3 To intLen                                                                'From 3 as the first 3 elements in the array will have the MID, SCR and MPT
            Next

            If (strKeyFldValPairs.Length > 2) Then                                                  ' If the length is greater than 2 then to to fetch hte record

                Select Case strKeyFldValPairs(2)
                    Case "C" : ToolTxt.Value = strKeyFldValPairs(2) : FnToolbarActions("M", True)
                    Case "" : ToolTxt.Value = "Z" : FnToolbarActions("Z", True)
                    Case Else : ToolTxt.Value = strKeyFldValPairs(2) : FnToolbarActions(ToolTxt.Value, True)
                End Select

            Else
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to assign tooltxt value to the Session Variable"
    ''' <summary>
    ''' Saves the first character of the current operation tag as Session("ParentPgAction"), mapping
    ''' "G" to "N", so "GX" stores "N" and "M" stores "M". ViewState("OprtnTagTemp") is preferred,
    ''' and the evOprtnTag column is used when ViewState holds no OprtnTagTemp.
    ''' </summary>
    Function FnAsgnSessionVar() As Object
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then                                            'As the Tagvalue for M and F is same hence changed form menu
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
#End Region

#Region "Function to Re-Assign Toolbar tag value from Session Variable"
    ''' <summary>
    ''' Counterpart of FnAsgnSessionVar. It restores ToolTxt from Session("ParentPgAction"), except
    ''' when StrScrType is "V", where "V" is forced. It then writes the tag to evOprtnTag and reruns
    ''' FnAssignToDataset so the dataset reflects it.
    ''' </summary>
    Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            Call FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()
            Exit Function

        Catch
            Throw
        End Try

    End Function
#End Region

#Region "Insert Mode Operations"
    ''' <summary>
    ''' Save path through objOMan.FnSetToDB. Element 0 of the returned array is the function result,
    ''' and element 1 is XML handed back with ColnEntVar and dsFlds to FuncGetXMLString.
    ''' </summary>
    Public Function FnSaveValues() As Object
        Try
            Call FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then TimeSpan text
            ' such as "14:05:09.1234567".
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching The Values From DataBase "
    Public Function FnRetValues() As String
        Try
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching the values from the Unauthorised Table "
    ''' <summary>
    ''' The body matches FnRetValues call for call, so any difference in its result comes from the
    ''' values already in ColnEntVar, dsFlds and blnAllowOverride when it is called.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Fetching the values from the History Table"
    ''' <summary>
    ''' Same call sequence as FnRetValues, so the history read depends on state set before the call.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "  Select to validate Prerequisites "
    ''' <summary>
    ''' Same call sequence as FnRetValues, so the draft read depends on state set before the call.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Call FnAssignToDataset()                                                                'Assigns to dataset
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)   'values to Event Collections
            Dim StrCommand() As String
            StrCommand = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Delete Mode Operations "
    ''' <summary>
    ''' Delete path through objOMan.FnDeleteFrmDB. Unlike the other operations, evDateTime is
    ''' written before FnAssignToDataset runs.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim StrCommand() As String
            Call FnAssignToDataset()                                                                'Assigns to dataset
            StrCommand = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrCommand(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrCommand(0)
            Call FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Typed Dataset Structure Definition"
    ''' <summary>
    ''' Creates dsFlds named DETAIL with three tables, each holding one row added before its string
    ''' columns. The later-added columns therefore start as DBNull in that row, which FnChkDBNull
    ''' turns into "".
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim dtType As Type
            Dim dtClmns As DataColumnCollection
            Dim dtRow As DataRow
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            ' Record table holding the register fields, all stored as strings.
            dsFlds.Tables.Add("CRT_tPenWaiReg")
            dtRow = dsFlds.Tables("CRT_tPenWaiReg").NewRow
            dsFlds.Tables("CRT_tPenWaiReg").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("CRT_tPenWaiReg").Columns
            With dtClmns
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("Date_Of_Receipt", System.Type.GetType("System.String"))
                .Add("LANo", System.Type.GetType("System.String"))
                .Add("Branch_Id", System.Type.GetType("System.String"))
                .Add("Product_Name", System.Type.GetType("System.String"))
                .Add("AccNo", System.Type.GetType("System.String"))
                .Add("Name_Of_The_Party", System.Type.GetType("System.String"))
                .Add("Name_Of_Gurantor", System.Type.GetType("System.String"))
                .Add("Loan_Amount", System.Type.GetType("System.String"))
                .Add("Total_Dues", System.Type.GetType("System.String"))
                .Add("Int_Penalty_Charge", System.Type.GetType("System.String"))
                .Add("Penalty_Waived", System.Type.GetType("System.String"))
                .Add("Dat_Of_Sanction", System.Type.GetType("System.String"))
                .Add("Tot_Amt_Collected", System.Type.GetType("System.String"))
                .Add("Dat_Of_Collection", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            ' Control definition table with one row of page-level settings.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtClmns
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With

            ' Task table read row by row by FnOMTaskGroupsProp. Its initial blank CTLID row
            ' produces no script.
            dsFlds.Tables.Add("TBLOMTASK")
            dtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            dtClmns = dsFlds.Tables("TBLOMTASK").Columns
            With dtClmns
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

End Class
