' Helper routines for a data-entry page: they persist the page's query-string context in a
' pipe-delimited hidden field, and move values between controls, Session, ViewState and the shared
' dataset dsFlds and entity collection ColnEntVar. Save, fetch and delete all follow one order.
' First FnAssignToDataset copies the form into the dataset. Then evDateTime is stamped, the state
' is serialized to XML for objOMan, and the returned XML is parsed back into the same objects.
' Finally FnExecuteTask runs. Task-group rows become client script calls, and dropdowns are
' refilled from list data while keeping their current selection.
Imports System.XML
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Xml.Serialization
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols
Imports System.Web.Mail
Imports System.Configuration.ConfigurationSettings
Imports System.Math

Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page

    
    ''*************************************** Local Variables Declaration *******************************************

    Private Function FnInitScrSessions()
        ' Rebuilds HdnPageQryStrVal as "MID|SCR|MPT|ACR". Each field comes from the query string
        ' when present; otherwise it is taken from the same position of the previous hidden value.
        ' This lets the context survive postbacks that carry no query string.
        Try
            Dim StrTmpMID As String
            ' The old value is captured before the first assignment overwrites it, because every
            ' fallback below reads from it.
            StrTmpMID = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTmpMID, 1) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTmpMID, 2) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTmpMID, 3) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' ACR is the last field, so no trailing pipe is appended.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTmpMID, 4)
            End If
            ' Position 4 of the rebuilt value is ACR; HdnStrTag is only overwritten when it is
            ' non-empty, so an empty ACR keeps the earlier tag.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Maps a checkbox-like control to the "Y"/"N" flags stored in the dataset. The parameter is
    ''' late-bound, so any object with a Checked property works.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Inverse of FnRtnBlnValue: only an exact "Y" checks the control; "N", empty or any other text
    ''' unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function



    ''' <summary>
    ''' Normalizes a database value to trimmed text. DBNull becomes "" for "String" and 0 for the
    ''' listed numeric types, so a null Int32 is returned as "0". The type name is compared
    ''' case-insensitively, and other type names leave DBNull untouched.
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
            ' Line breaks are removed rather than replaced by spaces, so "a" & vbCrLf & "b"
            ' becomes "ab"; vbCrLf is stripped first so no lone CR or LF is left behind.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads CHILD from the query string. A missing parameter means False, "YES" means True and
    ''' "NO" means False; any other value leaves IsChildPage as it was. The result is kept in
    ''' ViewState for later postbacks.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                Else
                    If Request.QueryString("CHILD") = "NO" Then
                        IsChildPage = False
                    End If
                End If
            End If

            ViewState("IsChildPage") = IsChildPage
        Catch ex As Exception
            Throw
        End Try
    End Function


    Private Function FnGetItAction()
        Try
            ' The second field of the hidden context (SCR) is the prefix of the Session keys used
            ' to hand over the parent toolbar action.
            Dim StrSqlQueryString As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not (Session(StrSqlQueryString & "PrntTlBarAXN") Is Nothing) Then
                ' Both Session entries must exist; the operation tag is set before the key fields
                ' are restored, because ProcRetKeyFldValFrmSes runs toolbar actions that may read
                ' it.
                If Not (Session(StrSqlQueryString & "CALLED") Is Nothing) Then
                    FnChangeColValues("evOprtnTag", Session(StrSqlQueryString & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrSqlQueryString & "CALLED"))
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns each TBLOMTASK row into one client-side FnTaskGroupsProp(...) call line. The flag
    ''' columns are lowercased, while the control id keeps its case.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try

            Dim StrChkFun As String
            Dim intDataRow As Integer
            Dim tblRow As DataRow
            Dim TxtCtrlId As String
            Dim TxtEnable As String
            Dim TxtShow As String
            Dim TxtReadOnly As String
            Dim TxtRowHide As String
            Dim TxtClearCtrl As String
            Dim TxtFocusToCtrl As String

            For intDataRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                tblRow = dsFlds.Tables("TBLOMTASK").Rows(intDataRow)
                TxtCtrlId = ""
                ' Rows with an empty CTLID are skipped entirely, including their FOCUSTOCTRL
                ' value.
                TxtCtrlId = Trim(FnChkDBNull(tblRow("CTLID"), "String"))
                TxtEnable = LCase(Trim(FnChkDBNull(tblRow("ENABLE"), "String")))
                TxtShow = LCase(Trim(FnChkDBNull(tblRow("VISIBLE"), "String")))
                TxtReadOnly = LCase(Trim(FnChkDBNull(tblRow("READONLY"), "String")))
                TxtRowHide = LCase(Trim(FnChkDBNull(tblRow("ROWHIDE"), "String")))
                TxtClearCtrl = LCase(Trim(FnChkDBNull(tblRow("CLEARCTL"), "String")))
                TxtFocusToCtrl = Trim(FnChkDBNull(tblRow("FOCUSTOCTRL"), "String"))

                If TxtCtrlId <> "" Then
                    ' A row with CTLID "TXTSlNo" and ENABLE "N" yields
                    ' FnTaskGroupsProp('TXTSlNo','n',...), followed by a CRLF, so the calls run
                    ' one per line.
                    StrChkFun = StrChkFun & "FnTaskGroupsProp('" & TxtCtrlId & "','" & TxtEnable & "','" & TxtShow & "','" & TxtReadOnly & "','" & TxtRowHide & "','" & TxtClearCtrl & "')" & vbCrLf
                    If TxtFocusToCtrl <> "" Then
                        ' When several rows name a focus control, the last one processed wins.
                        ViewState("FocusToCtrl") = TxtFocusToCtrl
                    End If
                End If

            Next

            ' StrChkFun starts as Nothing; with no qualifying rows Nothing is returned, which VB
            ' treats as equal to "" in the caller's check.
            Return StrChkFun
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTasks As String
            StrOMTasks = FnOMTaskGroupsProp(dsFlds)

            If StrOMTasks <> "" Then

                ' Both branches store the script in ViewState; the flag passed on tells
                ' ProcRegStartOMTask whether an "OMTask" startup script is already registered for
                ' this request.
                If IsStartupScriptRegistered("OMTask") = False Then
                    
                    ViewState("OMTaskGroup") = StrOMTasks
                    ProcRegStartOMTask(StrOMTasks, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTasks
                    ProcRegStartOMTask(StrOMTasks, True)
                End If

                ' ViewState keeps FocusToCtrl across postbacks, so a focus target set by an
                ' earlier request is applied again here.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If

            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the Table node whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption in the passed document. It returns ResValue when the replacement happened and
    ''' the original strCaptn otherwise.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim strPath As String
        Dim objNList As System.Xml.XmlNodeList
        Dim objNReplace As System.Xml.XmlNode
        Dim OK As Boolean
        Try
            OK = False
            ' In VB an empty string equals Nothing, so an empty ResValue also leaves the document
            ' unchanged and returns strCaptn.
            If ResValue <> Nothing Then
                strPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                objNReplace = xmlDoc.SelectSingleNode(strPath)
                If IsNothing(objNReplace) = False Then
                    objNList = objNReplace.ParentNode.SelectNodes("PageCtlCaption")
                    If objNList.Count > 0 Then
                        objNList.Item(0).InnerText = ResValue
                        OK = True
                    End If
                End If
            End If

            If OK Then
                Return (ResValue)
            Else
                Return (strCaptn)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Copies "key|value" pairs from the comma-separated evOMSessionValue column into Session. For
    ''' example, "A|1,B|2" sets Session("A")="1" and Session("B")="2".
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim StrSplit() As String
            Dim inti As Integer
            Dim intJ As Integer
            Dim StrNewSplit() As String

            If FnRtnColValue("evOMSessionValue") <> "" Then

                StrSplit = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intJ = StrSplit.Length - 1
                For inti = 0 To intJ
                    If StrSplit(inti) <> "" Then
                        ReDim StrNewSplit(2)
                        ' The split result replaces the ReDim'd array, so the array length comes
                        ' from the data. An entry without a pipe or with an empty key is skipped,
                        ' and only the text between the first and second pipes is stored.
                        StrNewSplit = FnSplit(StrSplit(inti), "|")
                        If StrNewSplit(0) <> "" AndAlso StrNewSplit.Length > 1 Then
                            Session(StrNewSplit(0)) = StrNewSplit(1)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over the VB Split function so callers get a String array.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
            Return FnSplit
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs extra work tied to a specific control id; only CBOSubmissonBCSEUC is handled, reloading
    ''' its list with the "Panel" purpose, and other ids do nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOSubmissonBCSEUC"
                    FnFillcombo(CBOSubmissonBCSEUC, "Panel")
            End Select

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parks and restores the "#"-delimited dynamic toolbar change, whose first field is a toolbar
    ''' mode. On a normal call, a pending change for a mode other than ToolTxt is moved into
    ''' ViewState and the hidden field is cleared. When called after an error message, a parked
    ''' change whose mode matches ToolTxt again is put back.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrSplitVals(), StrTmpVals() As String
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    StrSplitVals = Split(HdnDynTlBrChange.Value, "#")
                    If StrSplitVals(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    StrTmpVals = Split(ViewState("DynTlBar"), "#")
                    If StrTmpVals(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reloads a dropdown from list data requested with strPurpose and the current serialized page
    ''' state. A fresh timestamp is stamped first so the request carries the current time.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strTextField As String
            Dim strValueField As String
            Dim strTextValue As String = "<Select>"
            Dim strValue As String = ""
            Dim index, finded As Integer



            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim dsVal As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The current selection is read before Clear, so it can be reselected after the
            ' reload.
            If IsNothing(ctrlName.SelectedItem) = False Then
                strTextValue = ctrlName.SelectedItem.Text
                strValue = ctrlName.SelectedItem.Value
            End If

            ctrlName.Items.Clear()
            ' A placeholder with an empty value is always the first item.
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsVal.Tables.Count > 0 Then
                With dsVal.Tables(0)
                    If .Rows.Count > 0 Then
                        For index = 0 To .Rows.Count - 1
                            ' Two or more columns give the text from column 0 and the value from
                            ' column 1; a single column is used for both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(.Rows(index)(0), .Rows(index)(1)))
                            Else
                                ctrlName.Items.Add(New ListItem(.Rows(index)(0), .Rows(index)(0)))
                            End If
                        Next
                    End If
                End With
            End If
            ' Reselects the previous value only when it still exists in the new list; otherwise
            ' the first item, the placeholder, ends up selected.
            Dim selItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strValue, "String"))
            If Not selItem Is Nothing Then
                selItem.Selected = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Restores key fields from a StrSeperator-delimited Session string. Field 3 fills TXTSlNo, and
    ''' fields after it are ignored. Field 2 is the toolbar mode: "C" is stored but the toolbar
    ''' actions run as "M", an empty mode becomes "Z", and any other mode runs as itself.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim cntr As Integer
            Dim StrSesVar() As String
            StrSesVar = Split(KeyWords, StrSeperator)
            For cntr = 3 To StrSesVar.Length - 1
                Select Case cntr
                    Case 3
                        CType(TXTSlNo, TextBox).Text = StrSesVar(3).ToString
                End Select
            Next

            If StrSesVar.Length > 2 Then
                Select Case StrSesVar(2)
                    Case "C"
                        ToolTxt.Value = StrSesVar(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrSesVar(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select

            Else
                ' With fewer than three fields, the mode is set to "Z" without running the toolbar
                ' actions.
                ToolTxt.Value = "Z"
            End If


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Publishes the first letter of the current operation tag as Session("ParentPgAction").
    ''' ViewState OprtnTagTemp is used when set, otherwise the evOprtnTag column. "G" is mapped to
    ''' "N", so "GX" gives "N" and "M..." gives "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()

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

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAsgnSessionVar: a "V" screen type forces mode "V", otherwise the parent action
    ''' from Session is used. The mode is written to evOprtnTag before FnAssignToDataset copies the
    ''' form into the dataset.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If

            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)

            FnAssignToDataset()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Element 0 of the result array is the save status returned to the caller, and element 1 is
    ''' XML that is parsed back into ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnSaveValues()
        Try

            Dim ArrRtnVal() As String
           
            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of save
            FnSaveValues = ArrRtnVal(0)

            ' FnExecuteTask(False) runs only after the returned XML has been loaded, so it sees
            ' the updated dataset.
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the fetch status from element 0 after reloading the dataset from the XML in element
    ''' 1.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim ArrRtnVal() As String

            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of Fetch
            FnRetValues = ArrRtnVal(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same call sequence as FnRetValues; what is fetched depends only on the state already in
    ''' ColnEntVar and dsFlds when it is called.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim ArrRtnVal() As String

            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of Fetch
            FnGetUnauthorised = ArrRtnVal(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same call sequence as FnRetValues; the result depends on the operation state set before the
    ''' call.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim ArrRtnVal() As String

            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of Fetch
            FnGetHistoryValues = ArrRtnVal(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same call sequence as FnRetValues; the result depends on the operation state set before the
    ''' call.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim ArrRtnVal() As String

            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of Fetch
            FnGetDraftValues = ArrRtnVal(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends the current state to FnDeleteFrmDB. The XML that comes back is still loaded into the
    ''' dataset, so the page shows the state after the delete.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Dim ArrRtnVal() As String

            ''******************* Assign text box values and form values to dataset
            FnAssignToDataset()
            ''****************** Assign Date and Time
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrRtnVal = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ''*************** Return Status of Delete
            FnDeleteValues = ArrRtnVal(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function


End Class
