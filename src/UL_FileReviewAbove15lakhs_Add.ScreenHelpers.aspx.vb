Imports System
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.Services
Imports OM_INTACCTS
Imports TTConfig
Imports TTDeveloper
Imports TTMessage
Imports TTTranslator
Imports TTDateTime
Imports WELNONOFRW.FRW.TTConfig
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTMessage
Imports WELNONOFRW.FRW.TTTranslator
Imports WELNONOFRW.FRW.TTDateTime
Imports WELNONO.OM_INTACCTS
Partial Public Class UL_FileReviewAbove15lakhs_Add : Inherits System.Web.UI.Page
    ' Configuration variables
    'Column Entries Declaration

#Region "COMMMON ROUTINES - REQUIRED FOR ALL MODULES"

Private Function FnInitScrSessions()
        Try
            ' The old value is read before the field is rebuilt below, because each slot without a
            ' query-string value falls back to this earlier copy.
            Dim StrPageQryStrVal As String = HdnPageQryStrVal.Value
            ' The field is rebuilt as "MID|SCR|MPT|ACR", with no trailing separator after ACR.
            ' Each slot prefers the query string and otherwise keeps the value carried in the
            ' hidden field, so postbacks without a query string keep the same settings.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPageQryStrVal, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPageQryStrVal, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPageQryStrVal, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPageQryStrVal, 4)
            End If

            ' HdnStrTag changes only when the ACR slot is non-empty. Otherwise it keeps whatever
            ' value it already had.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            Throw
        End Try
    End Function

    'Added on 31-OCT-2010 MPT retn
    ' 1. Return in Text format from CheckBox Or Radio Button
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            ' Returns "Y" only when Checked is True. Ctrl is late-bound, so any object with a
            ' Checked property works.
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    'Added on 31-OCT-2010 MPT retn
    ' 2. Initialise CheckBox Or RadioButton according to given Text value
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control. "y", "" and every other value uncheck it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
	Try
		' The type name is matched case-insensitively. DBNull becomes "" for strings and other
		' types, and 0 for the listed numeric types.
		Select Case UCase(Trim(StrType))
			Case UCase("String")
				If IsDBNull(strValue) Then strValue = ""
			Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
				If IsDBNull(strValue) Then strValue = 0

			Case Else
				If IsDBNull(strValue) Then strValue = ""
		End Select
		
		' Line breaks are removed, not replaced with spaces, so "a" CRLF "b" becomes "ab". The
		' result is always a trimmed string, so a numeric null comes back as "0".
		strValue = Replace(strValue, vbCrLf, "")
        strValue = Replace(strValue, vbCr, "")
        strValue = Replace(strValue, vbLf, "")
		
		
		Return Trim(strValue)
	Catch
		Throw
	End Try
End Function
    
    'This function checks whether the Page is Loaded as ChildPage or not
    'Input: NO Input Parameters
    'Returns: No Vales(This function sets The property Page.IsChildPage Valu)

    Private Function FnVerifyChildPage()
        Try
            ' A CHILD value other than "YES" or "NO", such as "yes", leaves IsChildPage unchanged.
            ' That value is then stored in ViewState for postbacks.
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
    'Function To Set the Parent Toolbar Action Which is stored in the Session and value in Action Tags(evOprtnTag) 
    ' Input: No Input Parameters
    ' Returs: No Return Value
    'Purpose: If the Record is Being called from Other Screen, This Function is used to set the Action and Key Fields(where condition) Values 
    Private Function FnGetItAction()
        Try
            Dim strScrPageQryStrVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            'This Block of Code is executed if this Page is loaded As ChildPage
            If Not (Session(strScrPageQryStrVal & "PrntTlBarAXN") Is Nothing) Then
                If Not (Session(strScrPageQryStrVal & "CALLED") Is Nothing) Then
                    FnChangeColValues("evOprtnTag", Session(strScrPageQryStrVal & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strScrPageQryStrVal & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

   
#Region "SCREEN SPECIFIC CODE"

    'This Function Registers the Client Script for executing the Code for setting the Task properties
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim StrCtlid As String
            Dim strRdOnly As String
            Dim StrEnable As String
            Dim StrVisible As String
            Dim StrRowHide As String
            Dim StrClearCtl As String
            Dim StrFocusToCtrl As String
            Dim strTaskScript As String
            Dim intRcCount As Integer
            Dim DsRow As DataRow
            For intRcCount = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                DsRow = dsFlds.Tables("TBLOMTASK").Rows(intRcCount)
                StrCtlid = ""
                StrCtlid = Trim(FnChkDBNull(DsRow.Item("CTLID"), "String"))
                ' Control id and focus target keep their case, while the other flags are
                ' lowercased before going into the client call.
                strRdOnly = LCase(Trim(FnChkDBNull(DsRow.Item("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(DsRow.Item("VISIBLE"), "String")))
                StrEnable = LCase(Trim(FnChkDBNull(DsRow.Item("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(DsRow.Item("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(DsRow.Item("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(DsRow.Item("FOCUSTOCTRL"), "String"))

                ' A row with an empty CTLID adds no script and its FOCUSTOCTRL is ignored. When
                ' several rows name a focus target, the last one wins.
                If Not StrCtlid = "" Then
                    strTaskScript &= "FnTaskGroupsProp('" & StrCtlid & "','" & strRdOnly & "','" & StrVisible & "','" & StrEnable & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    If Not StrFocusToCtrl = "" Then
                        Me.ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next
            ' With no usable rows this returns Nothing, which VB string comparison treats as equal
            ' to "", so the caller registers nothing.
            Return strTaskScript
        Catch
            Throw
        End Try
    End Function
    'Function FnGetOMTaskGroup() Retrieves OM Tasks from XML and 
    '1. Register Task In Client Script.
    '2. Set the necessary Focus
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strTaskScript As String
            strTaskScript = FnOMTaskGroupsProp(dsFlds)
            If strTaskScript <> "" Then
                ' The script is stored in ViewState on both paths. The second argument tells
                ' ProcRegStartOMTask whether an "OMTask" startup script is already registered.
                If IsStartupScriptRegistered("OMTask") = False Then
                    Me.ViewState("OMTaskGroup") = strTaskScript
                    Call ProcRegStartOMTask(strTaskScript, False)
                Else
                    Me.ViewState("OMTaskGroup") = strTaskScript
                    Call ProcRegStartOMTask(strTaskScript, True)
                End If

                ' FocusToCtrl is only ever set in ViewState, never cleared, so a focus target from
                ' an earlier request is applied again.
                If Me.ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(CStr(Me.ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ' Assign Values into XMl Doc for Caption Translation
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim lblnExist As Boolean = False
            ' An empty or Nothing translation leaves the document unchanged and returns the
            ' original caption. Only the first PageCtlCaption under the matching control is
            ' replaced.
            If ResValue <> Nothing Then
                Dim StrXPath As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim xmlElem As XmlNode
                xmlElem = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(xmlElem) Then
                    Dim xmlLst As XmlNodeList
                    xmlLst = xmlElem.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlLst.Count > 0 Then
                        xmlLst.Item(0).InnerText = ResValue
                        lblnExist = True
                    End If
                End If
            End If
            If lblnExist = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ' Function Recieves <SessionVariables ColumnName="" ColumnValue = ""/> from OM
    'in ColumnValue, It send Session name and Session value separated by comma ","
    ' This function splits both data and set the value into the session variable
    Private Function FnAssgnSessValFrmOM() As Object
        Try
            ' The expected format is "name|value,name|value". Every non-empty entry must contain
            ' "|", and any text after a second "|" is dropped. Values cannot contain "," or "|".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim strVar() As String
                Dim strVarSplit() As String
                strVar = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim intCount, intLength As Integer
                intLength = strVar.Length - 1
                For intCount = 0 To intLength
                    If strVar(intCount) <> "" Then
                        ReDim strVarSplit(2)
                        strVarSplit = FnSplit(strVar(intCount), "|")
                        If strVarSplit(0) <> "" AndAlso strVarSplit.Length > 1 Then
                            Session(strVarSplit(0)) = strVarSplit(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ' Function to Split the string
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
'This Function is used for Screen Control Specific Tasks
    'Input Parameters:
    '1.CtlID -Contains The ID of the Control
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            ' Filling this list sends the current screen values to the business layer with purpose
            ' "SUBMIT".
            Case "CBOSubmissonBCSEUC"
            FnFillcombo(CBOSubmissonBCSEUC, "SUBMIT")
            End Select
        Catch
            Throw
        End Try
    End Function
    'Procedure to Check whether the record is modified in Dynamic Task period and set the HTML control with proper values
    'Input Parameters:
    '1.IsFrmErrMsg - Contains "TRUE IF Called from ErrorMessage Function and false otherwise"
    'Return Values: No return values
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                ' In this block of code, se can check if the value is added in the Hidden fileds or not.If added then we check the toolBar value with the new one.
                If HdnDynTlBrChange.Value <> "" Then
                    Dim strDynTlBr() As String
                    ' The hidden value has the form "toolbar#...". When its toolbar part differs
                    ' from the current ToolTxt, the value is parked in ViewState and the field
                    ' cleared. The error-message path restores it once ToolTxt matches again.
                    strDynTlBr = Split(HdnDynTlBrChange.Value, "#")
                    If strDynTlBr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value() = ""
                    End If
                End If
                'It checks whether this function is called from ErrorMessage Function. in That case we will ignore this case. Next time when record is called the function will set the DynHiddenChange.Value with the ViewState.
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim strDynTlBr() As String
                    strDynTlBr = Split(ViewState("DynTlBar"), "#")
                    If strDynTlBr(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
'The Function adds Blank item to the Dropdown List and selects the Item in the List if specified.
    'Input Parameters:
    '1.ctrlName                         -Contains The HTML server control that is added in page to be populated.
    'Return Values: No return values
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strSelText As String = "<Select>"
            Dim strSelValue As String = ""
            Dim dsList As DataSet
            Dim intCount, intLoop As Integer
            ' The timestamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay, e.g. "  14:05:09.1234567" after the date. It is set before the request
            ' XML is built so the list request carries it.
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            dsList = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is captured before Clear so it can be reselected after the
            ' refill. If its value is no longer in the list, nothing is marked and the list shows
            ' the blank first item.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelText = ctrlName.SelectedItem.Text
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsList.Tables.Count > 0 Then
                With dsList.Tables(0)
                    If .Rows.Count > 0 Then
                        For intCount = 0 To .Rows.Count - 1
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value. A single column serves as both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(.Rows(intCount).Item(0), .Rows(intCount).Item(1)))
                            Else
                                ctrlName.Items.Add(New ListItem(.Rows(intCount).Item(0), .Rows(intCount).Item(0)))
                            End If
                        Next
                    End If
                End With
            End If
            Dim selItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strSelValue, "String"))
            If Not IsNothing(selItem) Then
                selItem.Selected = True
            End If
        Catch
            Throw
        End Try
    End Function
    'Added To solve Session State Frequently dropped Problem
    'Keywords Ex. : "|GPF|APRV|"
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim strWords() As String
            Dim intLength As Integer
            Dim intCount As Integer
            ' With a "|" separator, "|GPF|APRV|12" splits into "", "GPF", "APRV", "12". Slot 2 is
            ' the toolbar action and slot 3 goes to TXTSlNo. Slots above 3 are ignored.
            strWords = Split(KeyWords, StrSeperator)
            intLength = strWords.Length - 1
            For intCount = 3 To intLength
                Select Case intCount
                    Case 3
                        CType(TXTSlNo, TextBox).Text = strWords(3).ToString
                End Select
            Next
            If strWords.Length > 2 Then
                Select Case strWords(2)
                    ' Action "C" is stored in ToolTxt as "C", but the toolbar runs as "M". An
                    ' empty action becomes "Z".
                    Case "C"
                        ToolTxt.Value = strWords(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strWords(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function
    'Purpose: The Procedure assigns Session Variables into Another variebles which can be checked at Parent Page 
    Public Function FnAsgnSessionVar()
        Try
            ' A value in ViewState("OprtnTagTemp") takes precedence over evOprtnTag. Only the
            ' first character is passed to the parent, and "G" is reported as "N".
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
    ' This function is called from UM_Menu Page
    ' Input: NO Input Parameters
    'Returns: No Values
    'Procedure: 1. Sets The Tool bar Value in the ToolTxt Hidden Field 
    '           2. Calls The User Defined Private function FnAssignToDataset() 
    'Purpose: This funwction is called when the Transaction page is called from the  Parent Page.
    Public Function FnRetSessionVar()

        Try
            ' Screen type "V" forces view mode whatever action the parent left in the session.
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
    ' This function Saves the Value into the Database By Calling the respective System Object,and it should be overridable if any message concerning 
    ' existence of the record is diplayed upon calling the System Object
    'Input Values: No Input Parameters
    'ReTurn Values: nO Return Parameters
    Public Function FnSaveValues()

        Try
            ' Screen values are copied into the dataset before the request XML is built. The reply
            ' in strOutput(1) is loaded back into the same columns before FnExecuteTask runs, so
            ' tasks see the values returned by the save. strOutput(0) is the result handed to the
            ' caller.
            FnAssignToDataset()
            'Adding If the Message need to be overridable 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            Dim strOutput() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strOutput(0)

            'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ' This function Returns The Record into the WebPage 
    'Input Values: No Input Parameters
    'ReTurn Values: Return Value In String Format
    Public Function FnRetValues() As String

        Try
            FnAssignToDataset()    'Assigns the DataSet Back to the XML 
            'Adding If the Message need to be overridable 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            Dim strOutput() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strOutput(0)
            'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()    'Assigns the DataSet Back to the XML 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' This call, like the history and draft fetches, is identical to FnRetValues. Which
            ' records come back depends only on the column values already set, such as evOprtnTag.
            Dim strOutput() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strOutput(0)
            FnExecuteTask(False)  'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
        Catch
            Throw
        End Try
    End Function
    ' This function Returns The Record into the WebPage 
    'Input Values: No Input Parameters
    'ReTurn Values: Return Value In String Format
    Public Function FnGetHistoryValues() As String

        Try
            FnAssignToDataset()    'Assigns the DataSet Back to the XML 
            'Adding If the Message need to be overridable 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            Dim strOutput() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strOutput(0)
            'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ' This function Returns The Record into the WebPage 
    'Input Values: No Input Parameters
    'ReTurn Values: Return Value In String Format
    Public Function FnGetDraftValues() As String

        Try
            FnAssignToDataset()    'Assigns the DataSet Back to the XML 
            'Adding If the Message need to be overridable 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            Dim strOutput() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strOutput(0)

            'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ' This function Deletes the Record and returns the result
    'Input Values: No Input Parameters
    'ReTurn Values: Return Value In String Format
    Public Function FnDeleteValues() As String

        Try
            FnAssignToDataset()    'Assigns the DataSet Back to the XML 
            'Adding If the Message need to be overridable 
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' Follows the same order as the save: copy to dataset, stamp time, send, load the
            ' reply, then run tasks.
            Dim strOutput() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutput(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strOutput(0)
            'The function calls the Private functtion FnExecuteTask() after the Task of Fetching The records has been completed.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
