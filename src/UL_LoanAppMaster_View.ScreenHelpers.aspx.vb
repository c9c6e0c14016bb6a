'Page                   :       UL_LoanAppMaster_View
'Corresponding Entity   :       tLoanAPPMaster
Option Explicit On
Imports System.Data
Imports System.Resources
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Web
Imports THEMEPROCBS.OM_INTACCTS
Imports System.Data.Common
Imports System.Xml
Imports System.Runtime.Remoting
Imports TTDateWeb.FRWDateFunctions
Imports System
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Partial Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page


#Region "Screen Specific Codes"
    ''' <summary>
    ''' Supports the loan application view page by keeping its page key and toolbar mode across
    ''' requests, converting field values and checkbox states, and sending the page's field dataset
    ''' to objOMan and reading the reply back. FnInitScrSessions rebuilds HdnPageQryStrVal as four
    ''' pipe-separated parts, and FnGetItAction and ProcRetKeyFldValFrmSes later read the second
    ''' part to find session values left by a calling page and pick the toolbar mode. FnInitDataset
    ''' must build dsFlds before the wrapper functions run. Each wrapper then writes the page values
    ''' and a timestamp into dsFlds, sends it as XML, parses the reply back into dsFlds and runs
    ''' FnExecuteTask. FnOMTaskGroupsProp and FnGetOMTaskGroup turn rows of the TBLOMTASK table into
    ''' client script, and ViewState and Session carry the toolbar changes, focus target and parent
    ''' action from one request to the next.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strPgQry As String
            ' Keep the value from before this request, so each fallback reads the old key and not
            ' the partly rebuilt one.
            strPgQry = HdnPageQryStrVal.Value
            ' In VB a missing query value equals "", so an absent parameter falls back to the
            ' stored part. With MID=A, SCR=B, MPT=C and ACR=D the key becomes "A|B|C|D", with no
            ' pipe after the last part.
            If Not (Request.QueryString("MID") = "") Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") + "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strPgQry, 1) + "|"
            End If
            If Not (Request.QueryString("SCR") = "") Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPgQry, 2) + "|"
            End If
            If Not (Request.QueryString("MPT") = "") Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPgQry, 3) + "|"
            End If
            If Not (Request.QueryString("ACR") = "") Then
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPgQry, 4)
            End If
            ' HdnStrTag changes only when the fourth part has a value, so an empty fourth part
            ' leaves the earlier tag in place.
            If Not (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "") Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late-bound, so any object with a Checked property works, and one without it throws
    ''' at run time. A checked control gives "Y" and anything else gives "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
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
    ''' Only the exact value "Y" checks the control. Any other value, including an empty string,
    ''' clears it.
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
    ''' Both parameters are untyped. StrType is trimmed and compared in upper case, so "string" and
    ''' " String " are treated the same. DBNull becomes "" for String and 0 for the four numeric
    ''' names, and other type names leave the value as it came in.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0

            End Select
            ' Line breaks are removed, not replaced by spaces, and the result is trimmed. For
            ' example, " 12" & vbCrLf gives "12" and "a" & vbLf & "b" gives "ab". A numeric 0
            ' comes back as the string "0".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' An absent CHILD value gives False, "YES" gives True and "NO" gives False. Any other value
    ''' leaves IsChildPage as it was, and that value is still copied into ViewState.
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
    Private Function FnGetItAction()
        Try
            Dim PrevPage As String
            ' The second part of the page key names the page whose session entries are read, and
            ' both entries must exist before anything changes.
            PrevPage = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(PrevPage + "PrntTlBarAXN") Is Nothing) Then
                If Not (Session(PrevPage + "CALLED") Is Nothing) Then
                    ' The action saved by the calling page becomes this page's evOprtnTag before
                    ' the key string is used to set the toolbar mode.
                    FnChangeColValues("evOprtnTag", Session(PrevPage + "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(PrevPage + "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Each TBLOMTASK row with a non-empty CTLID adds one call line of client script. When no row
    ''' qualifies, StrRtnStr is never assigned, so the result is Nothing, and VB treats that as
    ''' equal to "" in the caller's check.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String

        Try
            Dim RowCtr As Integer
            Dim StrRtnStr As String
            Dim StrTskGrp As String
            Dim StrEnb As String
            Dim StrClrCtl As String
            Dim StrCtlID As String
            Dim StrFocToCtrl As String
            Dim dr As DataRow
            Dim StrVisib As String
            Dim StrROnly As String
            Dim StrRowHide As String

            For RowCtr = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(RowCtr)
                StrTskGrp = ""

                ' CTLID and FOCUSTOCTRL keep their case because they name controls. The four flag
                ' columns and CLEARCTL are lower-cased.
                StrCtlID = Trim(FnChkDBNull(dr.Item("CTLID"), "String"))
                StrEnb = LCase(Trim(FnChkDBNull(dr.Item("ENABLE"), "String")))
                StrVisib = LCase(Trim(FnChkDBNull(dr.Item("VISIBLE"), "String")))
                StrROnly = LCase(Trim(FnChkDBNull(dr.Item("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(dr.Item("ROWHIDE"), "String")))

                StrClrCtl = LCase(Trim(FnChkDBNull(dr.Item("CLEARCTL"), "String")))
                StrFocToCtrl = Trim(FnChkDBNull(dr.Item("FOCUSTOCTRL"), "String"))
                If Not (StrCtlID = "") Then
                    ' For example, a row with CTLID "txtAmt", ENABLE "TRUE" and the other columns
                    ' DBNull adds FnTaskGroupsProp('txtAmt','true','','','','') followed by a line
                    ' break. The blank row added by FnInitDataset has no CTLID, so it adds
                    ' nothing.
                    StrRtnStr += "FnTaskGroupsProp('" & StrCtlID & "','" & StrEnb & "','" & StrVisib & "','" & StrROnly & "','" & StrRowHide & "','" & StrClrCtl & "')" & vbCrLf
                    ' Only rows with a control ID can set the focus target. When several rows name
                    ' one, the last row's value wins.
                    If Not (StrFocToCtrl = "") Then ViewState("FocusToCtrl") = StrFocToCtrl
                End If
                dr = Nothing
            Next
            Return StrRtnStr
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrTaskGrp As String
            StrTaskGrp = FnOMTaskGroupsProp(dsFlds)
            If Not (StrTaskGrp = "") Then
                ' Both branches store the script in ViewState. The flag passed to
                ' ProcRegStartOMTask records whether a startup script under the "OMTask" key is
                ' already registered on this page.
                If Not (Page.IsStartupScriptRegistered("OMTask")) Then
                    ViewState("OMTaskGroup") = StrTaskGrp
                    ProcRegStartOMTask(StrTaskGrp, False)
                Else
                    ViewState("OMTaskGroup") = StrTaskGrp
                    ProcRegStartOMTask(StrTaskGrp, True)
                End If
                ' Focus is set only when at least one task line was produced, using the last
                ' target stored in ViewState.
                If Not (ViewState("FocusToCtrl") = Nothing) Then SetFocus(CStr(ViewState("FocusToCtrl")))
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the Table element under DETAIL whose PageCtlName equals StrName and writes ResValue
    ''' into its first PageCtlCaption, which changes xmlDoc itself. For example, StrName "lblAmt"
    ''' and ResValue "Amount" update the matching node and return "Amount". A missing node, no
    ''' caption child, or a ResValue of Nothing or "" returns strCaptn unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim xmlCapNode As XmlNode
            Dim XmlNdLst As XmlNodeList
            Dim StrNodeName As String
            Dim blnChildFound As Boolean

            blnChildFound = False
            If Not (ResValue = Nothing) Then
                StrNodeName = "DETAIL/Table[PageCtlName='" & StrName + "']/PageCtlName"
                xmlCapNode = xmlDoc.SelectSingleNode(StrNodeName)
                If Not (IsNothing(xmlCapNode)) Then
                    XmlNdLst = xmlCapNode.ParentNode.SelectNodes("PageCtlCaption")

                    If XmlNdLst.Count > 0 Then
                        XmlNdLst.Item(0).InnerText = ResValue
                        blnChildFound = True
                    End If
                End If
            End If
            If blnChildFound Then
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
            Dim StrInputLst As String
            Dim StrList() As String
            Dim i As Integer
            Dim StrArrVal() As String
            Dim LstCount As Integer

            ' evOMSessionValue holds comma-separated key|value pairs, and each pair is copied into
            ' Session. For example, "A|1,B|2" sets Session("A")="1" and Session("B")="2", and
            ' empty entries such as one after a trailing comma are skipped.
            If Not (FnRtnColValue("evOMSessionValue") = "") Then
                StrInputLst = FnRtnColValue("evOMSessionValue")
                StrList = FnSplit(StrInputLst, ",")
                LstCount = StrList.Length - 1
                For i = 0 To LstCount
                    If Not (StrList(i) = "") Then
                        ReDim StrArrVal(2)
                        StrArrVal = FnSplit(StrList(i), "|")
                        ' An entry without a "|" is skipped. Any parts after the second are ignored.
                        If Not (StrArrVal(0) = "") AndAlso StrArrVal.Length > 1 Then
                            Session(StrArrVal(0)) = StrArrVal(1)
                        End If
                    End If
                Next
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Screen Utl. Function Code"


    ''' <summary>
    ''' Uses VB Split, which returns a one-element array holding "" for empty input. That is why
    ''' callers check each element for "" rather than checking the array length.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Screen Event Function Codes"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID

            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HdnDynTlBrChange holds "#"-separated text whose first part is a toolbar mode, compared here
    ''' with ToolTxt.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)

        Try
            ' On the normal path, a pending change whose mode differs from the current mode is
            ' moved into ViewState. For example, hidden "M#x" with ToolTxt "V" leaves
            ' ViewState("DynTlBar")="M#x" and clears the hidden field.
            If IsFrmErrMsg = False Then
                If Not (HdnDynTlBrChange.Value = "") Then
                    Dim arrCurVal() As String
                    Dim arrNewVal() As String
                    arrNewVal = Split(HdnDynTlBrChange.Value, "#")
                    If Not (arrNewVal(0) = ToolTxt.Value) Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error path, a held change is put back into the hidden field only if its
                ' mode matches the current ToolTxt. A missing ViewState entry equals "" in VB, so
                ' it is skipped.
                If Not (ViewState("DynTlBar") = "") Then
                    Dim arrCurVal() As String
                    Dim arrNewVal() As String
                    arrCurVal = Split(ViewState("DynTlBar"), "#")
                    If arrCurVal(0) = ToolTxt.Value Then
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
#Region " FXD link functions "

#End Region
#Region "Tool Bar and Grid button Functions "

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrSesSplit() As String
            Dim Cntr As Integer
            ' The third part of the key string, split on StrSeperator, chooses the toolbar mode.
            StrSesSplit = Split(KeyWords, StrSeperator)
            For Cntr = 3 To StrSesSplit.Length - 1

            Next
            If StrSesSplit.Length > 2 Then
                Select Case StrSesSplit(2)
                    ' "C" keeps "C" in ToolTxt but runs the toolbar action for "M".
                    Case "C"
                        ToolTxt.Value = StrSesSplit(2)
                        FnToolbarActions("M", True)
                    ' An empty third part sets mode "Z" and runs its action. Any other value is
                    ' used for both ToolTxt and the action.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrSesSplit(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts the mode is set to "Z" without running any toolbar
                ' action.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the first character of the operation tag is stored as the parent action, and "G" is
    ''' stored as "N". For example, a tag "GX" stores "N" and "MX" stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            ' An empty ViewState value equals Nothing in VB, so the test fails and the tag is
            ' taken from evOprtnTag instead.
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Microsoft.VisualBasic.Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Microsoft.VisualBasic.Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Microsoft.VisualBasic.Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Microsoft.VisualBasic.Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnRetSessionVar()
        Try
            ' A screen type of "V" always restores mode "V". Otherwise the mode saved by
            ' FnAsgnSessionVar is used, and it is written into evOprtnTag before FnAssignToDataset
            ' runs.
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
#Region "OM Functions "
    ' -- Wrapper functions for calling OM functions --
    Public Function FnSaveValues()
        ' The return type is not declared, so the result is an Object holding responsevalue(0).
        Dim responsevalue() As String
        Try
            ' Page values go into dsFlds first, so the XML sent reflects the current screen.
            FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day in TimeSpan text form such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            responsevalue = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' Element 1 of the response is XML that is parsed back into dsFlds, and element 0 is
            ' returned. The response must therefore hold at least two elements, or indexing
            ' throws.
            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = responsevalue(0)
            ' The follow-up tasks run only after dsFlds holds the reply.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetValues() As String
        Dim responsevalue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ' The fetch is identical in FnRetValues, FnGetUnauthorised, FnGetHistoryValues and
            ' FnGetDraftValues. What comes back depends only on the values already in dsFlds and
            ' ColnEntVar when the call is made.
            responsevalue = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = responsevalue(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Dim responsevalue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            responsevalue = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = responsevalue(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Public Function FnGetHistoryValues() As String
        Dim responsevalue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            responsevalue = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = responsevalue(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Dim responsevalue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            responsevalue = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = responsevalue(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Dim responsevalue() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ' This is the same sequence as FnSaveValues but calls FnDeleteFrmDB, and the reply is
            ' still parsed into dsFlds before FnExecuteTask runs.
            responsevalue = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(responsevalue(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = responsevalue(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces any earlier dsFlds with a new DataSet named DETAIL that holds three tables of one
    ''' row each, with every column typed as String.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim TblCnt As Integer
            Dim dr As DataRow
            Dim dc As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("CRT_tLoanAPPMaster")
            dr = dsFlds.Tables("CRT_tLoanAPPMaster").NewRow
            ' The row is added before the columns are defined, so each field of the row starts as
            ' DBNull until it is assigned. FnChkDBNull is what turns those values into "".
            dsFlds.Tables("CRT_tLoanAPPMaster").Rows.Add(dr)
            dc = dsFlds.Tables("CRT_tLoanAPPMaster").Columns
            With dc
                .Add("SI_No", System.Type.GetType("System.String"))
                .Add("Date_Of_Receipt", System.Type.GetType("System.String"))
                .Add("Branch_ID", System.Type.GetType("System.String"))
                .Add("Product_ID", System.Type.GetType("System.String"))
                .Add("Customer_ID", System.Type.GetType("System.String"))
                .Add("Member_No", System.Type.GetType("System.String"))
                .Add("Address", System.Type.GetType("System.String"))
                .Add("Sector_Code_No", System.Type.GetType("System.String"))
                .Add("AMOUNT_Applied", System.Type.GetType("System.String"))
                .Add("AMOUNT_Recommended", System.Type.GetType("System.String"))
                .Add("Query_Raised", System.Type.GetType("System.String"))
                .Add("Dat_Of_Query_Raised", System.Type.GetType("System.String"))
                .Add("Reply_Received", System.Type.GetType("System.String"))
                .Add("Dat_Of_Reply_Received", System.Type.GetType("System.String"))
                .Add("Amount_Sanctioned", System.Type.GetType("System.String"))
                .Add("Dat_Of_Sanction", System.Type.GetType("System.String"))
                .Add("Sanction_Authority", System.Type.GetType("System.String"))
                .Add("EMP_No", System.Type.GetType("System.String"))
                .Add("EMP_Name", System.Type.GetType("System.String"))
                .Add("Pupose_Of_Loan", System.Type.GetType("System.String"))
                .Add("Dat_Of_Despatch", System.Type.GetType("System.String"))
                .Add("LoanAccNo", System.Type.GetType("System.String"))
                .Add("BCSReceivedOn", System.Type.GetType("System.String"))
                .Add("EUCReceivedOn", System.Type.GetType("System.String"))
                .Add("Dat_Of_RemainderBCS", System.Type.GetType("System.String"))
                .Add("Dat_Of_RemainderEUC", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            dc = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dc
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLOMTASK")
            dr = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            dc = dsFlds.Tables("TBLOMTASK").Columns
            With dc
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
