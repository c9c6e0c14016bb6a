Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpUtility
Partial Public Class UL_LoanOfSecurity_Add
	Inherits System.Web.UI.Page

#Region "Global Declaration Part"
	'it will be called by any other Page

#End Region

#Region " Class specific procedure "

	''--------------------------------------------------------------------------------------
	'' This function will do the Query String Processing.The Query 
	'' String will be send the url based on the button click from Error Maintanance Summary
	'' Screen.
	'' According to the Request String value the Database is changed.
	'' 
	''--------------------------------------------------------------------------------------

	Private Function FnInitScrSessions() As Object
		Dim strScrStr As String
		Try

			' The old hidden value is read before being rebuilt. Any parameter missing from the
			' URL then falls back to the value at the same position from the previous postback.
			strScrStr = HdnPageQryStrVal.Value

			'' take the value of MID from URL
			If Request.QueryString("MID") <> "" Then
				HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
			Else
				HdnPageQryStrVal.Value = FnRetPageHdnVal(strScrStr, 1) & "|"
			End If

			'' take the value of SCR from URL
			If Request.QueryString("SCR") <> "" Then
				HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
			Else
				HdnPageQryStrVal.Value += FnRetPageHdnVal(strScrStr, 2) & "|"
			End If

			'' take the value of MPT from URL
			If Request.QueryString("MPT") <> "" Then
				HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
			Else
				HdnPageQryStrVal.Value += FnRetPageHdnVal(strScrStr, 3) & "|"

			End If

			'' take the value of ACR from URL
			If Request.QueryString("ACR") <> "" Then
				' ACR is the last field and gets no trailing "|", giving exactly four fields, such
				' as "M1|S1|P1|A1".
				HdnPageQryStrVal.Value += Request.QueryString("ACR")
			Else
				HdnPageQryStrVal.Value += FnRetPageHdnVal(strScrStr, 4)

			End If

			'' Fill Tag information
			If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
				' The tag is set only when field 4 is non-empty, so an empty ACR leaves any
				' earlier tag in place.
				HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
			End If

		Catch Excep As Exception
			Throw

		End Try

	End Function

	''--------------------------------------------------------------------------------------
	'' This will return the boolean value from the control which is passed for functioning
	''--------------------------------------------------------------------------------------


	Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String

		Try
			' Ctrl is late-bound, so the control passed must expose Checked. The result is always
			' "Y" or "N".
			If Ctrl.Checked = True Then
				Return "Y"
			Else
				Return "N"
			End If
		Catch Excep As Exception
			Throw

		End Try
	End Function

	''--------------------------------------------------------------------------------------
	'' This will set the boolean value from the control depend on the values passed
	''--------------------------------------------------------------------------------------
	Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String) As Object
		Try
			' Only an exact uppercase "Y" checks the box; "y", "" or anything else unchecks it.
			If CtrlValue = "Y" Then
				Ctrl.Checked = True
			Else
				Ctrl.Checked = False
			End If
		Catch Excep As Exception
			Throw

		End Try
	End Function
	'' RETURN NOTHING IF THE VALUE IS DB NULL

	Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
		Dim StrTmp As String
		Try

			' The type name is trimmed and compared case-insensitively. Only String and the listed
			' numeric types get a default for DBNull.
			StrTmp = UCase(Trim(StrType))
			Select Case StrTmp
				Case UCase("String")
					If IsDBNull(strValue) Then
						strValue = ""
					End If
				Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
					If IsDBNull(strValue) Then
						strValue = 0
					End If
			End Select
			' Line breaks are removed and the result is trimmed, so " 12" & CrLf gives "12". The
			' result is a string, so a DBNull numeric comes back as "0".
			strValue = Replace(strValue, ControlChars.CrLf, "")
			strValue = Replace(strValue, ControlChars.Cr, "")
			strValue = Replace(strValue, ControlChars.Lf, "")
			Return Trim(strValue)
		Catch Excep As Exception
			Throw

		End Try
	End Function

#End Region

#Region " Page Level Functions and Procedures"

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This Function is to find out whether this page is Normal Page or it will 
	'' be called by any other page. Depending on that child page action is carried out.
	''
	''----------------------------------------------------------------------------------
	Private Function FnVerifyChildPage() As Object
		Try
			' CHILD values other than exactly "YES" or "NO" leave IsChildPage as it was. The
			' result goes to ViewState for later postbacks.
			If Request.QueryString("CHILD") Is Nothing Then
				IsChildPage = False
			ElseIf Request.QueryString("CHILD") = "YES" Then
				IsChildPage = True
			ElseIf Request.QueryString("CHILD") = "NO" Then
				IsChildPage = False
			End If
			ViewState("IsChildPage") = IsChildPage
		Catch Excep As Exception
			Throw

		End Try
	End Function
	
	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This Function is to get the Parent Page action and according 
	'' That actions will be handled (New, View, Edit etc.)
	''
	''----------------------------------------------------------------------------------

	Private Function FnGetItAction() As Object
		Dim ParentCallString As String
		Try
			ParentCallString = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

			If Not Session(ParentCallString & "PrntTlBarAXN") Is Nothing Then
				If Not Session(ParentCallString & "CALLED") Is Nothing Then
					' The parent action becomes the operation tag before the key fields load,
					' because loading them runs a toolbar action. Both session keys are prefixed
					' with the SCR field, so each parent screen keeps its own entries.
					FnChangeColValues("evOprtnTag", Session(ParentCallString & "PrntTlBarAXN"), False)
					ProcRetKeyFldValFrmSes(Session(ParentCallString & "CALLED"))
				End If
			End If
		Catch Excep As Exception
			Throw

		End Try
	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: Gets the details about the controls, like whether they should be enabled 
	'' and visible in various tray situations (like Inpr, PrevAuth and Authstatus flag).
	'' Sets the tasklist with the available tasks (like e,d,c,z,v,f etc.)
	''
	''-----------------------------------------------------------------------------------

	Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
		Dim TblTask As DataTable, DrowCtlTask As DataRow
		Dim TaskGroupStr As String
		Dim RwCnt, RwNo As Integer
		Try

			Dim CtrlProp As String
			Dim CtlNme, Enable, Visible, ReadOnlyVal, RowHide, ClearCtl, FocusToCtrl As String
			TblTask = dsFlds.Tables("TBLOMTASK")
			RwNo = 0
			RwCnt = TblTask.Rows.Count - 1
			' When several rows name a focus control, the last one wins. With no rows the result
			' is Nothing, and FnGetOMTaskGroup registers no script.
			For RwNo = 0 To RwCnt
				DrowCtlTask = TblTask.Rows(RwNo)

				CtrlProp = ""

				CtlNme = Trim(FnChkDBNull(DrowCtlTask.Item("CTLID"), "String"))
				Enable = LCase(Trim(FnChkDBNull(DrowCtlTask.Item("ENABLE"), "String")))
				Visible = LCase(Trim(FnChkDBNull(DrowCtlTask.Item("VISIBLE"), "String")))
				ReadOnlyVal = LCase(Trim(FnChkDBNull(DrowCtlTask.Item("READONLY"), "String")))
				RowHide = LCase(Trim(FnChkDBNull(DrowCtlTask.Item("ROWHIDE"), "String")))
				ClearCtl = LCase(Trim(FnChkDBNull(DrowCtlTask.Item("CLEARCTL"), "String")))
				FocusToCtrl = Trim(FnChkDBNull(DrowCtlTask.Item("FOCUSTOCTRL"), "String"))

				If (CtlNme <> "") Then
					' One client call is built per row with a non-empty CTLID. The flags are
					' lower-cased, while the control name and the focus target keep their case.
					TaskGroupStr += "FnTaskGroupsProp('" & CtlNme & "','" & Enable & "','" & Visible & "','" & ReadOnlyVal & "','" & RowHide & "','" & ClearCtl & "')" & ControlChars.CrLf
					If FocusToCtrl <> "" Then
						'' OPTIONS for FocusTo is 
						' 1) Enter the control name to focus onto.
						' 2) If nothing is specified in this field then the focus is done to the control 
						' that is last touched by the user.
						' 3) If this value is null (in case of Process batch) then 
						'   no focus work should be done on clien side.
						ViewState("FocusToCtrl") = FocusToCtrl
					End If
				End If
				DrowCtlTask = Nothing
			Next
			Return TaskGroupStr
		Catch Excep As Exception
			Throw

		End Try
	End Function
	Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
		Try
			Dim TasksStr As String
			TasksStr = FnOMTaskGroupsProp(dsFlds)
			If TasksStr <> "" Then
				' Both branches store the script. Only the second argument differs, telling
				' ProcRegStartOMTask whether "OMTask" is already registered.
				If Not IsStartupScriptRegistered("OMTask") Then
					'SCRIPT MUST BE REGISTERED IN VIEW STATE otherwise
					'in case of successive postbacks the session variables
					'will be lost as the DataSet used to set the dropdowns on
					'each postback is available only in viewstate.

					ViewState("OMTaskGroup") = TasksStr
					ProcRegStartOMTask(TasksStr, False)
				Else
					ViewState("OMTaskGroup") = TasksStr
					ProcRegStartOMTask(TasksStr, True)
				End If
				' FocusToCtrl stays in ViewState from earlier postbacks, so focus can move even
				' when no current row sets it.
				If ViewState("FocusToCtrl") <> Nothing Then
					SetFocus(CStr(ViewState("FocusToCtrl")))
				End If
			End If
		Catch Excep As Exception
			Throw

		End Try
	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: To Generate the textfield caption.Get from viewstate.  
	''
	''-----------------------------------------------------------------------------------
	Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
		'once a control is successfully replaced set to true.
		Dim blnBind As Boolean
		Dim XmlSrchStr As String
		Dim Nd As XmlNode
		Dim NdLst As XmlNodeList
		Try

			blnBind = False

			' An empty ResValue compares equal to Nothing here, so a blank value never overwrites
			' a caption.
			If ResValue <> Nothing Then

				'search in detailtable for PageCtlName element
				XmlSrchStr = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"

				'select single node in detail table for element PageCtlName
				Nd = xmlDoc.SelectSingleNode(XmlSrchStr)

				'check whether node is selected
				If Not IsNothing(Nd) Then
					' Only the first PageCtlCaption under the matched Table is replaced, and the
					' change is made in xmlDoc itself.
					NdLst = Nd.ParentNode.SelectNodes("PageCtlCaption")

					'Check whether the column is present.
					If NdLst.Count > 0 Then
						NdLst.Item(0).InnerText = ResValue
						blnBind = True
					End If

				End If

			End If

			'if caption found then return it or else return the same param value.
			If blnBind Then
				Return ResValue
			Else
				Return strCaptn
			End If
		Catch Excep As Exception
			Throw

		End Try

	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This will assign the session values returned by the object manager.
	''
	''-----------------------------------------------------------------------------------

	Private Function FnAssgnSessValFrmOM() As Object
		Dim StrArray() As String
		Dim StrSubArray() As String
		Dim Cnt As Integer
		Dim i As Integer
		Try

			' evOMSessionValue is a comma-separated list of key|value pairs. For example,
			' "A|1,B|2" sets Session("A") to "1" and Session("B") to "2". Empty entries and empty
			' keys are skipped. Every other entry must contain "|", and parts after the second are
			' ignored.
			If FnRtnColValue("evOMSessionValue") <> "" Then
				StrArray = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
				Cnt = StrArray.Length - 1
				For i = 0 To Cnt
					If StrArray(i) <> "" Then
						ReDim StrSubArray(2)
						StrSubArray = FnSplit(StrArray(i), "|")

						If StrSubArray(0) <> "" AndAlso StrSubArray.Length > 1 Then
							Session(StrSubArray(0)) = StrSubArray(1)
						End If
					End If
				Next
			End If
		Catch Excep As Exception
			Throw

		End Try

	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This will split the string by the given splitter
	''
	''-----------------------------------------------------------------------------------

	Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
		Dim ArrStr() As String
		Try
			ArrStr = Split(Value, Splitter)
			Return ArrStr
		Catch Excep As Exception
			Throw

		End Try
	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This function will be called once the page loads. It fills up the control 
	'' on the page if any specific task is attached to specfic control.  
	''
	''-----------------------------------------------------------------------------------

	Private Function FnCtlSpecTasks(ByVal CtlID As String) As Object
		Try
			Select Case CtlID

				' Only this dropdown has a control-specific task; any other ID does nothing.
				Case "CBODODUnderLein"
					FnFillcombo(CBODODUnderLein, "DODLEIN")

			End Select
		Catch Excep As Exception
			Throw

		End Try
	End Function


#End Region

#Region " Top Tool bar related functions"

	''-----------------------------------------------------------------------------------
	''
	'' This function will check the status whether record is modified.If the status is changed then the record is 
	''' saved otherwise no database actions are allowed.
	''
	''------------------------------------------------------------------------------------

	Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False) As Object
		Dim StrDynToolbar() As String
		Try
			If IsFrmErrMsg = False Then

				If HdnDynTlBrChange.Value <> "" Then
					' HdnDynTlBrChange holds "action#...". On a normal postback, a change whose
					' action differs from the current toolbar action is moved to ViewState and
					' cleared. The error-message path below restores it only once ToolTxt matches
					' that action again.
					StrDynToolbar = Split(HdnDynTlBrChange.Value, "#")

					If StrDynToolbar(0) <> ToolTxt.Value Then
						ViewState("DynTlBar") = HdnDynTlBrChange.Value
						HdnDynTlBrChange.Value = ""
					End If

				End If
			Else
				If ViewState("DynTlBar") <> "" Then

					StrDynToolbar = Split(ViewState("DynTlBar"), "#")

					If StrDynToolbar(0) = ToolTxt.Value Then
						HdnDynTlBrChange.Value = ViewState("DynTlBar")
						ViewState("DynTlBar") = ""
					End If

				End If
			End If

		Catch Excep As Exception
			Throw

		End Try
	End Function

	''-----------------------------------------------------------------------------------
	''
	'' Purpose: This Function is specifically designed to fill combo boxes on the Child 
	'' form. This is needed since the Sessions are not set in case of Child Form and 
	'' in case of cascading pulldowns. 
	''
	''-----------------------------------------------------------------------------------

	Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String) As Object
		Dim TblDt As DataTable
		Dim dsReport As DataSet
		Dim StrSelectStr As String
		Dim StrSelectCode As String
		Dim i As Integer
		Dim Cnt As Integer
		Try
			' The timestamp is stored before FuncSetXMLString serializes ColnEntVar, so the list
			' request carries the current time.
			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

			StrSelectStr = "<Select>"
			StrSelectCode = ""
			dsReport = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

			If Not IsNothing(ctrlName.SelectedItem) Then
				StrSelectStr = ctrlName.SelectedItem.Text
				StrSelectCode = ctrlName.SelectedItem.Value
			End If

			ctrlName.Items.Clear()
			ctrlName.Items.Add(New ListItem("<Select>", ""))

			If dsReport.Tables.Count > 0 Then
				TblDt = dsReport.Tables(0)
				If TblDt.Rows.Count > 0 Then
					Cnt = TblDt.Rows.Count - 1
					For i = 0 To Cnt

						' With two or more columns, column 0 is the text and column 1 the value. A
						' single column serves as both.
						If TblDt.Columns.Count > 1 Then
							ctrlName.Items.Add(New ListItem(TblDt.Rows(i)(0), TblDt.Rows(i)(1)))
						Else
							ctrlName.Items.Add(New ListItem(TblDt.Rows(i)(0), TblDt.Rows(i)(0)))
						End If
					Next
				End If
				TblDt = Nothing
			End If

			' Reselects the value captured before Items.Clear when that value exists in the new
			' list. An empty code matches the "<Select>" item added above, so a fill with nothing
			' selected always finds an item.
			If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(StrSelectCode, "String"))) Then
				ctrlName.Items.FindByValue(FnChkDBNull(StrSelectCode, "String")).Selected = True
			End If

		Catch Excep As Exception
			Throw

		End Try
	End Function

	''' <summary>
	''' This function will change the attribute columns of the xml to element columns
	''' </summary>
	''' <param name="HdnCtlName"></param>
	''' <returns></returns>
	''' <remarks></remarks>

	Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String

		Dim DsData As DataSet
		Dim Col As DataColumn

		Try

			' Blank input returns "". Only the first table's columns are switched to elements, but
			' GetXml writes the whole DataSet.
			If Trim(HdnCtlName) <> "" Then
				DsData = New DataSet
				DsData = objTdll.FnXMLToDS(HdnCtlName, "")

				For Each Col In DsData.Tables(0).Columns
					Col.ColumnMapping = MappingType.Element
				Next

				HdnCtlName = DsData.Tables(0).DataSet.GetXml
			Else
				HdnCtlName = ""
			End If
			Return HdnCtlName
		Catch Excep As Exception
			Throw
		End Try
	End Function


	Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String

		Dim DsData As DataSet
		Dim Col As DataColumn

		Try

			' Blank input returns "". Only the first table's columns are switched to elements, but
			' GetXml writes the whole DataSet.
			If Trim(HdnCtlName) <> "" Then
				DsData = New DataSet
				DsData = objTdll.FnXMLToDS(HdnCtlName, "")

				For Each Col In DsData.Tables(0).Columns
					Col.ColumnMapping = MappingType.Element
				Next

				HdnCtlName = DsData.Tables(0).DataSet.GetXml
			Else
				HdnCtlName = ""
			End If
			Return HdnCtlName
		Catch Excep As Exception
			Throw
		End Try
	End Function
#End Region

#Region "Page Method"
	Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
		Dim StrParamArray() As String
		Dim StrSubArray() As String
		Dim ArrCnt, i As Integer

		Try
			StrParamArray = Split(KeyWords, StrSeperator)
			ArrCnt = StrParamArray.Length - 1
			' Only part 3, the account ID, is read. With fewer than four parts TXTAcctID keeps its
			' current text.
			For i = 3 To ArrCnt
				Select Case i
					Case 3
						CType(TXTAcctID, TTtext.FRW.TTtext).Text = StrParamArray(3).ToString()

				End Select
			Next

			' When there is more than one part, there must be at least three, because part 2 is
			' read as the toolbar action. A single part only sets "Z" and runs no toolbar action.
			If StrParamArray.Length > 2 Then

				Select Case StrParamArray(2)
					' "C" is kept on the toolbar but the action is run as "M".
					Case "C"
						ToolTxt.Value = StrParamArray(2)
						FnToolbarActions("M", True)
					Case ""
						ToolTxt.Value = "Z"
						FnToolbarActions("Z", True)
					Case Else
						ToolTxt.Value = StrParamArray(2)
						FnToolbarActions(ToolTxt.Value, True)
				End Select
			Else
				ToolTxt.Value = "Z"

			End If
		Catch Excep As Exception
			Throw

		End Try
	End Function

	''Session Function for Operation Tag variable
	Public Function FnAsgnSessionVar()


		Try

			' A tag in OprtnTagTemp takes precedence over evOprtnTag. Only its first character is
			' kept, and "G" is recorded as "N", so "GX" gives "N" and "E1" gives "E".
			If (ViewState("OprtnTagTemp") <> Nothing) Then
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

		Catch Excep As Exception
			Throw

		End Try
	End Function

	Public Function FnRetSessionVar()

		Try

			' A "V" screen type always opens in view mode, whatever parent action is stored.
			If StrScrType = "V" Then
				ToolTxt.Value = "V"
			Else
				ToolTxt.Value = Session("ParentPgAction")

			End If

			FnChangeColValues("evOprtnTag", ToolTxt.Value, False)

			FnAssignToDataset()


		Catch Excep As Exception
			Throw

		End Try

	End Function

	Public Function FnSaveValues()
		Dim StrArray() As String
		Try
			' Control values are copied in and the timestamp is set before FuncSetXMLString builds
			' the request. Element 1 of the reply is read back into ColnEntVar and dsFlds, and
			' element 0 goes to the caller.
			FnAssignToDataset()

			' The timestamp is the date in Global_asax.DateFormat, then two spaces, then the time
			' of day, such as 14:05:09.1234567.
			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

			StrArray = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

			objXmlMsg.FuncGetXMLString(StrArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

			Return StrArray(0)

		Catch Excep As Exception
			Throw

		End Try
	End Function


	Public Function FnRetValues() As String
		Dim StrArray() As String
		Try

			FnAssignToDataset()

			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

			StrArray = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
			objXmlMsg.FuncGetXMLString(StrArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

			Return StrArray(0)

		Catch Excep As Exception
			Throw

		End Try
	End Function

	Public Function FnGetUnauthorised() As String
		Dim StrArray() As String
		Try


			FnAssignToDataset()

			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

			' This sends the same request shape as FnRetValues. Anything that makes this fetch
			' differ must already be in ColnEntVar or dsFlds.
			StrArray = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
			objXmlMsg.FuncGetXMLString(StrArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

			Return StrArray(0)

		Catch Excep As Exception
			Throw

		End Try
	End Function

	Public Function FnGetHistoryValues() As String
		Dim StrArray() As String
		Try

			FnAssignToDataset()

			FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

			' This sends the same request shape as FnRetValues. Anything that makes this fetch
			' differ must already be in ColnEntVar or dsFlds.
			StrArray = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
			objXmlMsg.FuncGetXMLString(StrArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

			Return StrArray(0)

		Catch Excep As Exception
			Throw

		End Try
	End Function
#End Region

End Class
