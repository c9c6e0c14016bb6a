Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports THEMEPROCBS.INTACCTS.OM
Imports THEMEPROCBS.THEMEPROCBSGEN
Imports THEMEPROCBSFRW.FRW.CBS_Config
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports TTDataAccess.FRW.TTDataAccess

''' <summary>
''' Exposes session-enabled web methods that a browser screen for internal account transactions
''' calls by AJAX, and sits between that screen and the INTACCTS.OM.OM_AcctTransaction1 business
''' object. Most methods parse the incoming XML message into the shared ColnEntVar collection and
''' the dsFlds dataset. They load the screen schema and captions from UL_AcctTransaction1_Add into
''' the business object, stamp the date/time and operation tag, forward the re-serialized message,
''' and parse the reply back using the screen schema. The reply's first element is a status, which
''' these methods treat as success when it is "-1". After a successful UI event or fetch, the
''' collection and dataset are kept in Session under the screen ID plus "EntColl" and "Dsflds"; save
''' and delete use that stored collection in preference to the one in their own request. Every web
''' method turns an exception into a &lt;CatchMsg&gt; element instead of letting it escape.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/THEMEPROCBS/OM_AcctTransaction1")> _
Public Class OM_AcctTransaction1
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Array of per-entity collections parsed from the incoming XML; FnChangeColValues looks up
    ''' each element by the keys "NAME" and "INNERTEXT". Every web method refills it at its start,
    ''' and save and delete may then replace it with the copy held in Session.
    ''' </summary>
    Private ColnEntVar() As Collection
    Dim objTdll As New StrManip
    Dim ObjOM As New INTACCTS.OM.OM_AcctTransaction1
    Dim objBnkSysGen As New clsTHEMEPROCBSGEN
    ''' <summary>
    ''' Screen tables parsed from the message. The methods read and write the first row of
    ''' INT_tInstLdgrHdr and TBLCONTROL, and send the whole set back serialized in the reply.
    ''' </summary>
    Dim dsFlds As New DataSet
    Dim objXMLMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    ''' <summary>
    ''' Message accumulator passed into every parse and serialize call. FnSetlmntOptn appends
    ''' validation errors to it, so they travel back inside the reply XML.
    ''' </summary>
    Dim strerrmsg = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Reply from a business-object call: element 0 holds the status, and element 1 holds the XML
    ''' that is parsed back into ColnEntVar and dsFlds.
    ''' </summary>
    Dim strXmlmsg As String()
    ''' <summary>
    ''' Screen schema returned by FnInitDataset. It is reused when parsing replies, so the returned
    ''' tables keep the shape of the screen's dataset.
    ''' </summary>
    Dim StrDetXmlSchema As String
    Dim objBConfg As New CBS_Config
    ''' <summary>
    ''' Connection string used only to open and close the connection keyed by Session("UNQID")
    ''' around the voucher-type lookup in FnCallFrmUIEvent.
    ''' </summary>
    Dim strConn As String
    Dim objTxn As New DAComCon
    ''' <summary>
    ''' Account, product and branch IDs taken from the header row during FnCallFrmUIEvent; the
    ''' product ID may be derived from the other two.
    ''' </summary>
    Dim strAcctID As String
    Dim strPrdID As String
    Dim strBrID As String

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

    End Sub

    'Required by the Web Services Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Releases the designer container, then lets the base web service finish disposing.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Delegates the lookup to the shared DAL routine, which returns the reply string and fills
    ''' GetItCol with details of the called screen. Those details are then joined with commas into
    ''' Session(ScreenId &amp; "CALLED"). For example, ScrAcronym ABC, ScrType M, Mode A and
    ''' KeyFields K1 produce "ABC,M,A,K1".
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnGetItForAJAX(ByVal strGetItVal As String, ByVal ScreenID As String, ByVal evUsrId As String, ByVal evJobRole As String) As String
        Try

            Dim ObjBsn As New DAL_THEMEPROCBS.clsTHEMEPROCBS
            Dim GetItCol As New Collection
            Dim Delimiter As String = ","
            Dim StrRes As String = ObjBsn.FnGetItCommonForAJAX(strGetItVal, ScreenID, evUsrId, evJobRole, GetItCol, Delimiter)
            If Not IsNothing(GetItCol) Then

                ' This first assignment replaces any earlier value under the key, and the next
                ' three lines append to it. The order of these lines therefore fixes the position
                ' of each field in the comma list.
                Session(GetItCol("ScreenId") & "CALLED") = GetItCol("ScrAcronym") + Delimiter
                Session(GetItCol("ScreenId") & "CALLED") += GetItCol("ScrType") + Delimiter
                Session(GetItCol("ScreenId") & "CALLED") += GetItCol("Mode") + Delimiter
                Session(GetItCol("ScreenId") & "CALLED") += GetItCol("KeyFields")

            End If
            Return StrRes
        Catch ex As Exception
            ' Same error convention as every other web method here: the exception text is returned
            ' inside <CatchMsg> in place of the normal reply.
            FnGetItForAJAX = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try

    End Function
    <WebMethod(EnableSession:=True)> Public Function FnBtnCloseForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String) As String
        Try
            Dim DsMenu As New DataSet
            Dim ObjOMM As New OM_MainPage
            ' The first argument joins screen ID, user ID and the current time of day, so it
            ' differs on each call. The menu dataset is returned to the browser as its XML.
            DsMenu = ObjOMM.FnGetTopMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            Dim strerrs As String = DsMenu.GetXml
            FnBtnCloseForAJAX = strerrs

        Catch ex As Exception
            FnBtnCloseForAJAX = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    <WebMethod(EnableSession:=True)> Public Function FnBtnUpForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String) As String
        Try
            Dim DsMenu As New DataSet
            Dim ObjOMM As New OM_MainPage
            DsMenu = ObjOMM.FnGetUpMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            ' Besides returning the parent-level menu XML, records in Session("BtnTriggered") that
            ' the parent (up) button caused this navigation.
            Session("BtnTriggered") = "BtnParent"
            Dim strerrs As String = DsMenu.GetXml
            FnBtnUpForAJAX = strerrs

        Catch ex As Exception
            FnBtnUpForAJAX = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Handles a control event from the screen. It fills in a missing product or operation ID,
    ''' passes the message to the business object, and on success builds the HTML and grid strings
    ''' for the operation's option heads before caching state in Session. The reply is the updated
    ''' XML followed by an &lt;ErrStatus&gt; element.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnCallFrmUIEvent(ByVal XMLString As String, ByVal ctrlname As String, ByVal eventname As String, ByVal AllowOverride As Boolean) As String

        Try
            Dim objBnsOptns As New clsTTBusnsOptions
            Dim DsOptions As New DataSet
            Dim DsDtls As New DataSet
            Dim DetGrdXML As String
            Dim DynCtrlXmltot As String
            Dim CtrlLblName As String
            Dim CrncyDtls As String
            Dim ColDtls As String
            Dim TotCtrlDtls As String
            Dim DynCtrlXml As String = ""
            Dim ScrnID As String
            Dim evLangCode As String
            Dim objscr As Object
            Dim strID As String
            Dim i As Int16
            Dim DtlCtrlName As String
            Dim DtlAcroName As String
            Dim strOprID As String
            Dim strCmd As String
            Dim strTempVchType() As String
            Dim strOprIDs As String
            Dim strActCodeCnt As String

            ' The parse writes its results into ColnEntVar, dsFlds and strerrmsg, which the rest
            ' of the method reads.
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg)
            Dim evScrId As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            evLangCode = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            objscr = New UL_AcctTransaction1_Add()
            ' A fixed prefix for every generated control and grid ID. Session keys use evScrId
            ' from the message instead.
            ScrnID = "TTBIntAcctTxn"
            StrDetXmlSchema = objscr.FnInitDataset
            ' The schema and captions must be on ObjOM before it is called, because it receives
            ' only the XML string.
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = objscr.FnXMLforCaption
            Dim strOprtnTag As String
            strOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            ' Stamps the current date, formatted with Global_asax.DateFormat, followed by two
            ' spaces and the time of day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' Writes the tag back with Append False, so its value is unchanged.
            FnChangeColValues("evOprtnTag", strOprtnTag, False)
            ' Copies the parent menu and screen context from Session onto ObjOM before the
            ' business call.
            FnAsgnPrntValToOMProp()
            strAcctID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("AcctID")
            strPrdID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("PrdID")
            strBrID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("BrID")
            strOprID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            ' With no product given, the product ID is read as the four characters that follow the
            ' branch prefix in the account ID. For example, BrID "001" has length 3, so AcctID
            ' "0012345678" gives Substring(3, 4) = "2345". An account ID shorter than the branch
            ' length plus four throws, and the method returns CatchMsg.
            If strPrdID = "" Then
                Dim branchID As String = strBrID.Length
                strPrdID = strAcctID.Substring(branchID, 4)
                dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("PrdID") = strPrdID
            End If
            ' With no operation ID, the voucher type for the product is looked up over a
            ' connection keyed by Session("UNQID"). Element 0 is used unless it is "-1"; in that
            ' case element 1 is used. Either way the value is written into the header row, so the
            ' business object receives it.
            If strOprID = "" Then
                strConn = objBConfg.GetCnStr
                objTxn.FuncCreateConnection(Session("UNQID"), strConn)
                strTempVchType = New INTACCTS.DAL.DAL_AcctTransaction_TDS().FnGetOprVchType(Session("UNQID"), strPrdID)
                objTxn.FuncCloseConnection(Session("UNQID"))
                If strTempVchType(0) <> "-1" Then
                    strOprID = strTempVchType(0)
                    dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID") = strOprID
                Else
                    strOprID = strTempVchType(1)
                    dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID") = strOprID
                End If
            End If

            ' Re-serializes the message so that the derived IDs and stamps reach the business
            ' object, then parses the reply with the screen schema.
            strXmlmsg = ObjOM.FnCallFrmUIEvent(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), ctrlname, eventname, AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' The option grid is built and state is cached only on the "-1" status. Any other
            ' status just echoes the reply.
            If strXmlmsg(0) = "-1" Then
                strOprIDs = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
                Dim evMnuId As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
                ' Grid definition for this operation and menu. The first argument is a per-session
                ' name formed from "BOPT_" and the session ID.
                DsOptions = objBnsOptns.Fn_SAM_sGetGridXML("BOPT_" & Session.SessionID, strOprIDs, evMnuId)
                If DsOptions.Tables.Count <> 0 Then
                    If DsOptions.Tables(0).Rows.Count <> 0 Then
                        ' Wraps the three XML fragments of the first option row in one NewDataSet
                        ' root, so the browser receives a single document.
                        DetGrdXML = "<NewDataSet>" & DsOptions.Tables(0).Rows(0)("XMLDet1") & "  " & DsOptions.Tables(0).Rows(0)("XMLDet2") & "  " & DsOptions.Tables(0).Rows(0)("XMLDet3") & "</NewDataSet>"
                        ' One row per GL head of the operation; each row yields one input control,
                        ' one grid column and one totals entry.
                        DsDtls = objBnsOptns.Fn_SAM_sSelOprsOptions("BOPT_" & Session.SessionID, strOprIDs)
                        CrncyDtls = "#" & ScrnID & "_" & DsOptions.Tables(0).Rows(0)("XMLID")
                        For i1 As Integer = 0 To DsDtls.Tables(0).Rows.Count() - 1
                            DtlCtrlName = DsDtls.Tables(0).Rows(i1)("GLHeadName")
                            CtrlLblName = DtlCtrlName.Replace("_", " ")
                            If evLangCode <> "en-US" Then
                                DtlAcroName = objTdll.FNReadResource(strOprIDs & "_" & DtlCtrlName, evLangCode, "CAPTION")
                            End If
                            ' A head with WaiveAllowed "N" gets a ReadOnly input; any other value
                            ' gets an editable one. For a language other than en-US, the label is
                            ' the CAPTION resource keyed by operation ID, underscore and head
                            ' name. Otherwise the label is the head name with underscores turned
                            ' into spaces. For head "Service_Tax", the IDs are
                            ' TTBIntAcctTxn_LBLService_Tax and TTBIntAcctTxn_TXTService_Tax, and
                            ' the input name is TTBIntAcctTxn:TXTService_Tax.
                            If DsDtls.Tables(0).Rows(i1)("WaiveAllowed") = "N" Then
                                If evLangCode <> "en-US" Then
                                    DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                        "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & DtlAcroName & "</span></td>" & vbCrLf & _
                                                        "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' ReadOnly=True  " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                        "</tr>" & vbCrLf
                                Else
                                    DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                        "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & CtrlLblName & "</span></td>" & vbCrLf & _
                                                        "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' ReadOnly=True  " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                        "</tr>" & vbCrLf
                                End If
                            Else
                                If evLangCode <> "en-US" Then
                                    DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                        "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & DtlAcroName & "</span></td>" & vbCrLf & _
                                                        "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                        "</tr>" & vbCrLf
                                Else
                                    DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                        "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & CtrlLblName & "</span></td>" & vbCrLf & _
                                                        "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                        "</tr>" & vbCrLf
                                End If
                            End If
                            ' Grid column spec as label:width:alignment:field, e.g. "Service
                            ' Tax:200px:Right:Service_Tax,". The trailing comma lets the TxnAmount
                            ' column follow directly.
                            ColDtls = ColDtls & CtrlLblName & ":200px:Right:" & DtlCtrlName & ","
                            TotCtrlDtls = TotCtrlDtls & ScrnID & "_TXT" & DtlCtrlName & ","
                            If DynCtrlXmltot = "" Then
                                ' The first head's entry is preceded by the TxnAmount mapping,
                                ' giving
                                ' "TTBIntAcctTxn_TXTTxnAmount.TxnAmount:TTBIntAcctTxn_TXTService_Tax.Service_Tax:".
                                ' Later heads append only their own control.field pair.
                                DynCtrlXmltot = ScrnID & "_TXTTxnAmount.TxnAmount:" & ScrnID & "_TXT" & DtlCtrlName & "." & DtlCtrlName & ":"
                            Else
                                DynCtrlXmltot = DynCtrlXmltot & ScrnID & "_TXT" & DtlCtrlName & "." & DtlCtrlName & ":"
                            End If

                        Next
                        ' Drops the trailing comma from the list of total control IDs. If there
                        ' are no heads, the list stays empty and nothing is trimmed.
                        If TotCtrlDtls <> "" Then TotCtrlDtls = TotCtrlDtls.Remove(TotCtrlDtls.Length - 1, 1)
                        ' Wraps the accumulated rows in a single table. With no heads, the result
                        ' is an empty table element.
                        DynCtrlXml = "<table id='" & ScrnID & "_CtrlTable' class='THeading' width='100%' border='0'>" & vbCrLf & DynCtrlXml & vbCrLf & "</table>"
                        Dim ColumnStr As String = objBnsOptns.Fn_BuildClmStr(dsFlds.Tables("TBLCONTROL").Rows(0)("BusnColumns")) & ColDtls
                        ' The final column order is Option first, then the business columns built
                        ' from BusnColumns, then one column per head, then TxnAmount last.
                        ColumnStr = "Option:100px:Left:HeadName," & ColumnStr & "TxnAmount:200px:Right:TxnAmount"
                        Dim BOGrdCols As String = objBnsOptns.Fn_BOCtrlXML(ScrnID & "_GrdTrans", ColumnStr, CrncyDtls, Nothing, Nothing)
                        ' The five strings are stored in TBLCONTROL so that they return to the
                        ' browser inside the serialized dataset.
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = DetGrdXML
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlDtls
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = BOGrdCols
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = DynCtrlXml
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = DynCtrlXmltot
                    End If
                End If
                ' Caches the entity collection and dataset under evScrId, where a later save or
                ' delete call reads the collection back.
                If Session(evScrId & "EntColl") Is Nothing Then
                    Session.Add(evScrId & "EntColl", ColnEntVar)
                Else
                    Session(evScrId & "EntColl") = ColnEntVar
                End If
                If Session(evScrId & "Dsflds") Is Nothing Then
                    Session.Add(evScrId & "Dsflds", dsFlds)
                Else
                    Session(evScrId & "Dsflds") = dsFlds
                End If
            End If
            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' The reply is serialized again, so that the TBLCONTROL values written above are
            ' included.
            FnCallFrmUIEvent = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
        Catch ex As Exception
            FnCallFrmUIEvent = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try

    End Function
    ''' <summary>
    ''' Looks up one settlement option for the current operation and menu and returns it in a new
    ''' TBLSETLMNTOPTN table with one row. The ErrStatus is "0" when the lookup yields no table or
    ''' no row, and "-1" otherwise.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnSetlmntOptn(ByVal XMLString As String, ByVal SetlmntID As String) As String

        Dim objBnsOptns As New clsTTBusnsOptions
        Dim DsDte As New DataSet
        Dim DsSetlmnt As New DataSet
        Dim strDetails As String
        Dim strGLHead As String
        Dim strActcode As String
        Dim strLBLID As String
        Dim i As Int16
        Dim DSLabels As New DataSet
        Dim GLDTLS As String()
        Dim strvchType As String
        Dim drwVchIns As DataRow
        Dim dclns As DataColumnCollection

        Try
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg)
            strActcode = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            Dim evMnuId As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            Dim evUsrBrwLang As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            ' Tables.Add throws if the parsed message already has a TBLSETLMNTOPTN table, and the
            ' method then returns CatchMsg. The row is added before the columns, and the columns
            ' added afterwards still apply to it, starting as DBNull.
            dsFlds.Tables.Add("TBLSETLMNTOPTN")
            drwVchIns = dsFlds.Tables("TBLSETLMNTOPTN").NewRow()
            dsFlds.Tables("TBLSETLMNTOPTN").Rows.Add(drwVchIns)
            dclns = dsFlds.Tables("TBLSETLMNTOPTN").Columns
            With dclns
                .Add("SetlmntID", Type.GetType("System.String"))
                .Add("SetlmntName", Type.GetType("System.String"))
                .Add("GLHeadIdCD", Type.GetType("System.String"))
                .Add("GLHeadID", Type.GetType("System.Double"))
                .Add("GLHeadGrp", Type.GetType("System.String"))
                .Add("AutoCr", Type.GetType("System.String"))
                .Add("IDHID", Type.GetType("System.String"))
                .Add("VchType", Type.GetType("System.String"))
            End With
            ' The lookup returns XML. If it is empty, the table keeps its single row of nulls and
            ' the status is still "-1".
            strDetails = objBnsOptns.Func_SAM_sSelOptionName("BOPT_" & Session.SessionID, SetlmntID, strActcode, evMnuId)
            If strDetails <> "" Then
                DsDte = objTdll.FnXMLToDS(strDetails)
                If DsDte.Tables.Count <> 0 Then
                    ' Copies the eight fields of the first returned row into the single option
                    ' row.
                    If DsDte.Tables(0).Rows.Count <> 0 Then
                        Dim DR As DataRow
                        DR = DsDte.Tables(0).Rows(0)
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("SetlmntID") = DR("SetlmntID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("SetlmntName") = DR("SetlmntName")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadIdCD") = DR("GLHeadIdCD")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadID") = DR("GLHeadID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("GLHeadGrp") = DR("GLHeadGrp")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("AutoCr") = DR("AutoCr")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("IDHID") = DR("IDHID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0).Item("VchType") = DR("VchType")
                        DR = Nothing
                    Else
                        ' A table with no rows appends message Vald014, read from resources in the
                        ' user's browser language, and marks the status "0".
                        strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "Vald014", "ERROR", objTdll.FNReadResource("Vald014", evUsrBrwLang, "MSG"))
                        FnSetlmntOptn = "0"
                    End If
                Else
                    ' A result with no table at all appends V009 and marks the status "0".
                    strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "V009", "ERROR", objTdll.FNReadResource("V009", evUsrBrwLang, "MSG"))
                    FnSetlmntOptn = "0"
                End If
            End If
            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' The function name holds the status until this point. An unset value compares equal
            ' to "", so every path that did not set "0" reports "-1".
            If FnSetlmntOptn <> "0" Then FnSetlmntOptn = "-1"
            FnSetlmntOptn = XMLString & "<ErrStatus>" & FnSetlmntOptn & "</ErrStatus>"
        Catch ex As Exception
            FnSetlmntOptn = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Saves the screen's transaction through the business object after writing an audit entry. On
    ''' success it resets the record-status fields, sets the operation tag to "Z", and caches the
    ''' dataset with the account IDs blanked.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnSetToDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg)
            Dim ScrnID As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            Dim strOprtnTag As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            Dim objscr As Object = New UL_AcctTransaction1_Add()
            StrDetXmlSchema = objscr.FnInitDataset
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = objscr.FnXMLforCaption
            ' Uses the collection cached by an earlier UI event or fetch in place of the one just
            ' parsed from the request.
            If Not Session(ScrnID & "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(ScrnID & "EntColl"), Collection())
            Else
                objscr.procInitEntVar()
            End If
            ' The audit values come from the collection chosen above, so they may differ from the
            ' ones in the request.
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' Tags A, R and P overwrite the stored tag. Any other tag is appended using
            ' FnChangeColValues' rule: a stored "M" with request tag "N" becomes "MN", and a
            ' stored "MX" also becomes "MN".
            If strOprtnTag = "A" Or strOprtnTag = "R" Or strOprtnTag = "P" Then
                FnChangeColValues("evOprtnTag", strOprtnTag, False)
            Else
                FnChangeColValues("evOprtnTag", strOprtnTag, True)
            End If
            FnAsgnPrntValToOMProp()
            strXmlmsg = ObjOM.FnSetToDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            ' On any status other than "-1", the business object's reply is returned as it stands.
            If strXmlmsg(0) <> "-1" Then
                FnSetToDB = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return FnSetToDB & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            Else
                Dim dr As DataRow
                ' On success, the record-status, modified and task fields are emptied and the tag
                ' is set to "Z" before the reply is built.
                FnChangeColValues("evRecStatus", "", False)
                FnChangeColValues("evRecModifiedStatus", "", False)
                FnChangeColValues("evModifiedBy", "", False)
                FnChangeColValues("evModifiedDate", "", False)
                FnChangeColValues("evTaskName", "", False)
                FnChangeColValues("evOprtnTag", "Z", False)
                ' The reply is serialized before the account IDs are blanked. The browser still
                ' receives them, but the cached dataset does not keep them.
                FnSetToDB = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                ' Removing the key first means the check below always takes the Add branch.
                Session.Remove(ScrnID & "Dsflds")
                dr = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0)
                dr("DAcctID") = ""
                dr("AcctID") = ""
                dr = Nothing
                If Session(ScrnID & "Dsflds") Is Nothing Then
                    Session.Add(ScrnID & "Dsflds", dsFlds)
                Else
                    Session(ScrnID & "Dsflds") = dsFlds
                End If
            End If
            Return FnSetToDB & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
        Catch ex As Exception
            FnSetToDB = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Deletes the record through the business object, following the same steps as FnSetToDB with
    ''' three differences. Only tags A and R overwrite the stored tag, no parent context is copied
    ''' onto ObjOM, and the success tag is "C".
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnDeleteFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg)
            Dim ScrnID As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            Dim strOprtnTag As String = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            Dim objscr As Object = New UL_AcctTransaction1_Add()
            StrDetXmlSchema = objscr.FnInitDataset
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = objscr.FnXMLforCaption
            If Not Session(ScrnID & "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(ScrnID & "EntColl"), Collection())
            Else
                objscr.procInitEntVar()
            End If
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            If strOprtnTag = "A" Or strOprtnTag = "R" Then
                FnChangeColValues("evOprtnTag", strOprtnTag, False)
            Else
                FnChangeColValues("evOprtnTag", strOprtnTag, True)
            End If

            ' No FnAsgnPrntValToOMProp call precedes this one, so ObjOM carries no parent context
            ' set by this method.
            strXmlmsg = ObjOM.FnDeleteFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            If strXmlmsg(0) <> "-1" Then
                FnDeleteFrmDB = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return FnDeleteFrmDB & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            Else
                Dim dr As DataRow
                FnChangeColValues("evRecStatus", "", False)
                FnChangeColValues("evRecModifiedStatus", "", False)
                FnChangeColValues("evModifiedBy", "", False)
                FnChangeColValues("evModifiedDate", "", False)
                FnChangeColValues("evTaskName", "", False)
                FnChangeColValues("evOprtnTag", "C", False)
                FnDeleteFrmDB = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Session.Remove(ScrnID & "Dsflds")
                dr = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0)
                dr("DAcctID") = ""
                dr("AcctID") = ""
                dr = Nothing
                If Session(ScrnID & "Dsflds") Is Nothing Then
                    Session.Add(ScrnID & "Dsflds", dsFlds)
                Else
                    Session(ScrnID & "Dsflds") = dsFlds
                End If
            End If
            Return FnDeleteFrmDB & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
        Catch ex As Exception
            FnDeleteFrmDB = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Fetches a record through the business object after auditing the request. It then rebuilds
    ''' the option grid and controls in the same way as FnCallFrmUIEvent and caches the collection
    ''' and dataset in Session.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function FnFetchFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Dim objBnsOptns As New clsTTBusnsOptions
        Dim DsOptions As New DataSet
        Dim DsDtls As New DataSet
        Dim DetGrdXML As String
        Dim DynCtrlXmltot As String
        Dim CtrlLblName As String
        Dim CrncyDtls As String
        Dim ColDtls As String
        Dim TotCtrlDtls As String
        Dim ColumnStr As String
        Dim BOGrdCols As String
        Dim DynCtrlXml As String = ""
        Dim ScrnID As String
        Dim evLangCode As String
        Dim objscr As Object
        Dim strID As String
        Dim i As Int16
        Dim DtlCtrlName As String
        Dim DtlAcroName As String
        Dim strOprID As String
        Dim strMnuId As String
        Dim strScrId As String
        Dim strUserId As String
        Dim strOprtnTag As String
        Dim strerrstatus As String

        Try
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg)
            strOprID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            strMnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            strScrId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            strUserId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId")
            evLangCode = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            objscr = New UL_AcctTransaction1_Add()
            ScrnID = "TTBIntAcctTxn"
            StrDetXmlSchema = objscr.FnInitDataset
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = objscr.FnXMLforCaption

            strOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            ' The audit entry is written before the fetch, so it is recorded even when the fetch
            ' fails.
            objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            FnChangeColValues("evOprtnTag", strOprtnTag, False)
            strXmlmsg = ObjOM.FnFetchFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)

            ' On a status other than "-1", the reply is returned without building the grid or
            ' touching Session.
            If strXmlmsg(0) <> "-1" Then
                FnFetchFrmDB = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Return FnFetchFrmDB & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            End If

            ' The operation and menu IDs are read again from the fetched data, because the reply
            ' may carry values different from the request.
            strOprID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            strMnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            DsOptions = objBnsOptns.Fn_SAM_sGetGridXML("BOPT_" & Session.SessionID, strOprID, strMnuId)
            ' If no grid table comes back at all, TBLCONTROL is left as the business object
            ' returned it.
            If DsOptions.Tables.Count <> 0 Then
                If DsOptions.Tables(0).Rows.Count <> 0 Then
                    DetGrdXML = "<NewDataSet>" & DsOptions.Tables(0).Rows(0)("XMLDet1") & "  " & DsOptions.Tables(0).Rows(0)("XMLDet2") & "  " & DsOptions.Tables(0).Rows(0)("XMLDet3") & "</NewDataSet>"
                    DsDtls = objBnsOptns.Fn_SAM_sSelOprsOptions("BOPT_" & Session.SessionID, strOprID)
                    CrncyDtls = "#" & ScrnID & "_" & DsOptions.Tables(0).Rows(0)("XMLID")
                    For i1 As Integer = 0 To DsDtls.Tables(0).Rows.Count() - 1
                        DtlCtrlName = DsDtls.Tables(0).Rows(i1)("GLHeadName")
                        CtrlLblName = DtlCtrlName.Replace("_", " ")
                        If evLangCode <> "en-US" Then
                            DtlAcroName = objTdll.FNReadResource(strOprID & "_" & DtlCtrlName, evLangCode, "CAPTION")
                        End If
                        If DsDtls.Tables(0).Rows(i1)("WaiveAllowed") = "N" Then
                            If evLangCode <> "en-US" Then
                                DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                    "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & DtlAcroName & "</span></td>" & vbCrLf & _
                                                    "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' ReadOnly=True  " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                    "</tr>" & vbCrLf
                            Else
                                DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                    "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & CtrlLblName & "</span></td>" & vbCrLf & _
                                                    "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' ReadOnly=True  " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                    "</tr>" & vbCrLf
                            End If
                        Else
                            If evLangCode <> "en-US" Then
                                DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                    "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & DtlAcroName & "</span></td>" & vbCrLf & _
                                                    "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                    "</tr>" & vbCrLf
                            Else
                                DynCtrlXml = DynCtrlXml & "<tr id='" & ScrnID & "_TR" & CStr(i1) & "'>" & vbCrLf & _
                                                    "<td class = 'TDNameAdd' width='20%' >" & "<span id='" & ScrnID & "_LBL" & DtlCtrlName & "' class='mandatorylabel'>" & CtrlLblName & "</span></td>" & vbCrLf & _
                                                    "<td  class = 'TDValueAdd' width='80%'>" & "<input name='" & ScrnID & ":TXT" & DtlCtrlName & "' type='text' " & "maxlength='15' id='" & ScrnID & "_TXT" & DtlCtrlName & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this,event);' " & "onblur=""fnOnLostFocus(this,'F',event);"" onkeypress=""fnNumkeypress(this,2,1,1000000000000,'Y',event);"" " & "onpropertychange=""fnNumonly(this,'N',event);"" /></td>" & vbCrLf & _
                                                    "</tr>" & vbCrLf
                            End If
                        End If
                        ColDtls = ColDtls & CtrlLblName & ":200px:Right:" & DtlCtrlName & ","
                        TotCtrlDtls = TotCtrlDtls & ScrnID & "_TXT" & DtlCtrlName & ","
                        If DynCtrlXmltot = "" Then
                            DynCtrlXmltot = ScrnID & "_TXTTxnAmount.TxnAmount:" & ScrnID & "_TXT" & DtlCtrlName & "." & DtlCtrlName & ":"
                        Else
                            DynCtrlXmltot = DynCtrlXmltot & ScrnID & "_TXT" & DtlCtrlName & "." & DtlCtrlName & ":"
                        End If
                    Next
                    If TotCtrlDtls <> "" Then TotCtrlDtls = TotCtrlDtls.Remove(TotCtrlDtls.Length - 1, 1)
                    DynCtrlXml = "<table id='" & ScrnID & "_CtrlTable' class='THeading' width='100%' border='0'>" & vbCrLf & DynCtrlXml & vbCrLf & "</table>"
                    ColumnStr = objBnsOptns.Fn_BuildClmStr(dsFlds.Tables("TBLCONTROL").Rows(0)("BusnColumns")) & ColDtls
                    ColumnStr = "Option:100px:Left:HeadName," & ColumnStr & "TxnAmount:200px:Right:TxnAmount"
                    BOGrdCols = objBnsOptns.Fn_BOCtrlXML(ScrnID & "_GrdTrans", ColumnStr, CrncyDtls, Nothing, Nothing)
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = DetGrdXML
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlDtls
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = BOGrdCols
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = DynCtrlXml
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = DynCtrlXmltot
                Else
                    ' With a grid table but no rows, the grid gets only the two fixed columns,
                    ' "Option:100px:Left:HeadName,TxnAmount:200px:Right:TxnAmount". The other four
                    ' TBLCONTROL fields receive an empty or unassigned string.
                    CrncyDtls = "#" & ScrnID & "_"
                    ColumnStr = ""
                    ColumnStr = "Option:100px:Left:HeadName," & ColumnStr & "TxnAmount:200px:Right:TxnAmount"
                    BOGrdCols = objBnsOptns.Fn_BOCtrlXML(ScrnID & "_GrdTrans", ColumnStr, CrncyDtls, Nothing, Nothing)
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = DetGrdXML
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlDtls
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = BOGrdCols
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = DynCtrlXml
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = DynCtrlXmltot
                End If
            End If

            ' Caches state under evScrId, so that a later save or delete picks up the fetched
            ' collection.
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(strScrId & "EntColl"), Collection())
            Else
                objscr.procInitEntVar()
            End If
            If Not Session(strScrId & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(strScrId & "Dsflds"), DataSet)
            End If

            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            FnFetchFrmDB = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
        Catch ex As Exception
            FnFetchFrmDB = "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Sets INNERTEXT on every element whose NAME matches; matching continues past the first hit.
    ''' Collection items cannot be reassigned, so the old value is removed and re-added under the
    ''' same key. With Append, a value longer than one character keeps only its first character
    ''' before ItemValue is appended ("AB" plus "C" gives "AC"), while a shorter one is concatenated
    ''' ("" plus "C" gives "C"). Callers in this class discard the return value; it is the CatchMsg
    ''' text when ColnEntVar is empty or a lookup fails.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, ByVal Append As Boolean)
        Dim l As Integer
        Dim temp As Object
        Try
            l = UBound(ColnEntVar)
            For ctr As Integer = 0 To l
                If ColnEntVar(ctr)("NAME") = ItemName Then
                    temp = ColnEntVar(ctr)("INNERTEXT")
                    ColnEntVar(ctr).Remove("INNERTEXT")
                    If Append = True Then
                        If Len(temp) > 1 Then
                            ColnEntVar(ctr).Add(Left(temp, 1) & ItemValue, "INNERTEXT")
                        Else
                            ColnEntVar(ctr).Add(temp + ItemValue, "INNERTEXT")
                        End If
                    Else
                        ColnEntVar(ctr).Add(ItemValue, "INNERTEXT")
                    End If
                End If

            Next
        Catch ex As Exception
            Return "<CatchMsg>" & ex.Message & "</CatchMsg>"
        End Try
    End Function
    ''' <summary>
    ''' Reads Session("PrntIDs") as pipe-separated values. The first value becomes ObjOM.ParentMnuId
    ''' and the second becomes ParentScrId, and the XML of the dataset cached under that screen ID
    ''' plus "DsFlds" is attached as ParentXML. Values beyond the second are ignored. With one
    ''' value, only the menu ID is set. A missing parent dataset makes GetXml throw, and the
    ''' exception is rethrown to the calling web method.
    ''' </summary>
    Private Function FnAsgnPrntValToOMProp()
        Dim strParam() As String
        Dim temp As Collection
        Dim DSTemp As DataSet
        Try
            If Not Session("PrntIDs") Is Nothing Then
                'Note that the below code assumes these session variables to be capsuled by a pipe, say |
                strParam = FnSplit(Session("PrntIDs"), "|")
                For i As Integer = 0 To strParam.Length - 1
                    Select Case i
                        Case 0
                            ObjOM.ParentMnuId = strParam(0)
                        Case 1
                            ObjOM.ParentScrId = strParam(1)
                            DSTemp = Session(strParam(1) & "DsFlds")
                            ObjOM.ParentXML = DSTemp.GetXml()
                    End Select
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Thin wrapper over Split that rethrows any error unchanged. The parent IDs are split on "|"
    ''' through it.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim text As String = Value
            Dim GL() As String = Split(text, Splitter)
            Return GL
        Catch
            Throw
        End Try
    End Function
End Class
