Imports Microsoft.VisualBasic
Imports System
Imports System.Resources
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Math
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.CBS_Config

''' <summary>
''' Web service behind the account transaction screen. Each screen web method takes the screen state
''' as one XML string and unpacks it with FuncGetXMLString into the ColnEntVar and dsFlds fields. It
''' then hands the state, packed again, to the matching ObjOM method. It unpacks the reply, packs it
''' once more and returns it with "&lt;ErrStatus&gt;" and the status code added. Any exception
''' becomes a "&lt;CatchMsg&gt;" string instead of a fault.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/WELNONO/OM_AcctTransaction_TDS")>  _
Public Class OM_AcctTransaction_TDS
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Hands the request to FnGetItCommonForAJAX with a comma as separator and returns that call's
    ''' string unchanged. The screen details left in TmpColn are joined into one session entry keyed
    ''' by ScreenId &amp; "CALLED". For example, ScreenId "S1" with ScrAcronym "A", ScrType "T",
    ''' Mode "M" and KeyFields "K" gives Session("S1CALLED") = "A,T,M,K", with no separator after
    ''' KeyFields.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnGetItForAJAX(ByVal strGetItVal As String, ByVal ScreenID As String, ByVal evUsrId As String, ByVal evJobRole As String) As String

        Try
            Dim TTDTools As DAL_WELNONO.clsWELNONO = New DAL_WELNONO.clsWELNONO
            Dim TmpColn As Collection = New Collection
            Dim strolddat As String
            Dim strSplVals As String
            strSplVals = ","
            strolddat = TTDTools.FnGetItCommonForAJAX(strGetItVal, ScreenID, evUsrId, evJobRole, TmpColn, strSplVals)
            ' Each key read below must exist in the collection. A missing key makes Collection
            ' indexing throw, and the Catch turns that into a CatchMsg reply.
            If Not IsNothing(TmpColn) Then
                ' The first line assigns and the later lines append, so this order fixes the field
                ' order in the stored string and replaces any value left by an earlier call.
                Session.Item(TmpColn("ScreenId") & "CALLED") = TmpColn("ScrAcronym") + strSplVals
                Session.Item(TmpColn("ScreenId") & "CALLED") += TmpColn("ScrType") + strSplVals
                Session.Item(TmpColn("ScreenId") & "CALLED") += TmpColn("Mode") + strSplVals
                Session.Item(TmpColn("ScreenId") & "CALLED") += TmpColn("KeyFields")
            End If
            FnGetItForAJAX = strolddat


        Catch Ex As Exception
            ' The error goes back as an ordinary string result, so the client must look for the
            ' CatchMsg tag rather than a SOAP fault.
            FnGetItForAJAX = "<CatchMsg>" & Ex.Message & "</CatchMsg>"
        End Try

    End Function

    ''' <summary>
    ''' Returns the top menu details from OM_MainPage.FnGetTopMenuDetl as the DataSet's XML. No
    ''' session state is touched.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnBtnCloseForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String) As String

        Try
            Dim DsTmp As DataSet = New DataSet
            Dim ObjTmp As OM_MainPage = New OM_MainPage
            Dim StrTmp As String
            ' The first argument joins screen id, user id and the current time of day, so repeated
            ' calls pass different values.
            DsTmp = ObjTmp.FnGetTopMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            StrTmp = DsTmp.GetXml
            FnBtnCloseForAJAX = StrTmp

        Catch Ex As Exception
            FnBtnCloseForAJAX = "<CatchMsg>" & Ex.Message & "</CatchMsg>"
        End Try

    End Function

    ''' <summary>
    ''' Same as FnBtnCloseForAJAX but reads the parent menu through FnGetUpMenuDetl. It also records
    ''' Session("BtnTriggered") = "BtnParent" before the dataset is turned into XML.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnBtnUpForAJAX(ByVal evScrId As String, ByVal StrMnuId As String, ByVal evUsrId As String, ByVal evJobRole As String) As String

        Try
            Dim DsTmp As DataSet = New DataSet
            Dim ObjTmp As OM_MainPage = New OM_MainPage
            Dim StrTmp As String
            DsTmp = ObjTmp.FnGetUpMenuDetl(evScrId & evUsrId & Now.TimeOfDay.ToString, StrMnuId, evUsrId, evJobRole)
            Session.Item("BtnTriggered") = "BtnParent"
            StrTmp = DsTmp.GetXml

            FnBtnUpForAJAX = StrTmp
        Catch Ex As Exception
            FnBtnUpForAJAX = "<CatchMsg>" & Ex.Message & "</CatchMsg>"
        End Try

    End Function


    ''' <summary>
    ''' The fields below hold the state of a single request: the service object is created per call,
    ''' so anything needed across calls is kept in Session.
    ''' </summary>
    Private objTdll As WELNONOFRW.FRW.TTDeveloper.StrManip = New WELNONOFRW.FRW.TTDeveloper.StrManip
    ''' <summary>
    ''' Screen entity values. Each Collection holds at least the keys "NAME" and "INNERTEXT", which
    ''' FnChangeColValues looks up and rewrites.
    ''' </summary>
    Private ColnEntVar() As Collection
    Private ObjOM As WELNONO.INTACCTS.OM.OM_AcctTransaction_TDS = New WELNONO.INTACCTS.OM.OM_AcctTransaction_TDS
    Private objBnkSysGen As WELNONO.WELNONOGEN.clsWELNONOGEN = New WELNONO.WELNONOGEN.clsWELNONOGEN
    ''' <summary>
    ''' Screen data tables. Rows(0) of INT_tInstLdgrHdr (header fields) and of TBLCONTROL (grid and
    ''' control settings) are read and written directly, so both must be present.
    ''' </summary>
    Private dsFlds As DataSet = New DataSet
    Private objXMLMsg As WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage = New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    ''' <summary>
    ''' Message XML that starts as an empty element. FuncGetXMLString refills it and
    ''' FuncAppendMessage adds entries to it.
    ''' </summary>
    Private strerrmsg = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Reply from the ObjOM calls. Element 0 is the status code, where "-1" leads to the success
    ''' path, and element 1 is the state XML to unpack.
    ''' </summary>
    Private strXmlmsg() As String
    ''' <summary>
    ''' Schema from FnInitDataset. It is given to ObjOM and used when unpacking the ObjOM reply, but
    ''' not when unpacking the client's XML.
    ''' </summary>
    Private StrDetXmlSchema As String

    Private objDalTxn As WELNONO.INTACCTS.DAL.DAL_AcctTransaction_TDS = New WELNONO.INTACCTS.DAL.DAL_AcctTransaction_TDS
    Private objBConfg As WELNONOFRW.FRW.CBS_Config.CBS_Config = New WELNONOFRW.FRW.CBS_Config.CBS_Config
    ''' <summary>
    ''' Connection string, fetched only when FnCallFrmUIEvent must look up a missing OprID.
    ''' </summary>
    Private strConn As String
    ''' <summary>
    ''' Connection holder keyed by Session("UNQID"). The same key is passed to the DAL call, so that
    ''' call runs on the connection opened here.
    ''' </summary>
    Private objTxn As TTDataAccess.FRW.TTDataAccess.DAComCon = New TTDataAccess.FRW.TTDataAccess.DAComCon
    Private strAcctID As String
    Private strPrdID As String
    Private strBrID As String

    ''' <summary>
    ''' Handles a UI event from the screen. The steps run in this order: fill in the header, forward
    ''' the state to ObjOM.FnCallFrmUIEvent, unpack the reply, and only on status "-1" build the
    ''' settlement-option grid and input rows and cache the state in Session under the screen id.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnCallFrmUIEvent(ByVal XMLString As String, ByVal ctrlname As String, ByVal eventname As String, ByVal AllowOverride As Boolean) As String
        Try
            Dim objTTBaseOptions As clsTTBusnsOptions = New clsTTBusnsOptions
            Dim dsOptn As DataSet = New DataSet
            Dim dsGetOptn As DataSet = New DataSet
            Dim MnuId As String
            Dim OprId As String
            Dim OprFName As String
            Dim OprScrID As String
            Dim SqlWClause As String
            Dim XMLIDStr As String
            Dim FldsDbColumnNames As String
            Dim strError As String
            Dim FldsDbTable As String
            Dim rowCnt As Integer
            Dim SLBody As String = ""
            Dim AmtDetails As String
            Dim OptDetails As String
            Dim TotCtrlIds As String
            Dim TransbusnColms As String
            Dim TotColms As String
            Dim OptnID As String
            Dim OptDeCaption As String
            Dim UsrID As String
            Dim i As Integer

            Dim GLHrds() As String
            Dim evOprtnTag As String
            ' Replaces ColnEntVar, dsFlds and strerrmsg with the values carried in the request
            ' XML.
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            Dim OptDcId As String
            Dim OptLang As String
            OptDcId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            OptLang = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            Dim TBobj As UL_AcctTransaction_Add = New UL_AcctTransaction_Add
            FldsDbTable = "TTBIntAcctTxn"
            ' The schema and captions must be set on ObjOM before its event call, which receives
            ' only the packed XML.
            StrDetXmlSchema = TBobj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = TBobj.FnXMLforCaption()
            evOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            ' Stamps the entity time as the date in Global_asax.DateFormat, two spaces, then the
            ' time of day. Append False replaces the old value.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Call FnChangeColValues("evOprtnTag", evOprtnTag, False)
            ' Must run before the ObjOM call so the parent menu, screen and parent XML properties
            ' are set.
            Call FnAsgnPrntValToOMProp()
            ' The header row must exist. If the table or row is missing, the code throws and the
            ' caller gets a CatchMsg reply.
            strAcctID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("AcctID")
            strPrdID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("PrdID")
            strBrID = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("BrID")
            OprId = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            ' An empty product id is taken from the account id: the four characters that follow
            ' the branch-id-length prefix. For example, BrID "001" and AcctID "0011234567" give
            ' Substring(3, 4) = "1234". The value is written back so ObjOM sees it. An account id
            ' shorter than the branch length plus 4 throws.
            If strPrdID = "" Then
                Dim brid = strBrID.Length
                strPrdID = strAcctID.Substring(brid, 4)
                dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("PrdID") = strPrdID
            End If
            ' An empty operation id is looked up by product on a connection opened just for this
            ' call and closed before the result is read.
            If OprId = "" Then
                strConn = objBConfg.GetCnStr()
                Call objTxn.FuncCreateConnection(Session.Item("UNQID"), strConn)
                GLHrds = objDalTxn.FnGetOprVchType(Session.Item("UNQID"), strPrdID)
                Call objTxn.FuncCloseConnection(Session.Item("UNQID"))

                ' The first returned element is used unless it is "-1", in which case the second
                ' is used. For example, {"-1", "X"} gives OprID "X".
                If GLHrds(0) <> "-1" Then
                    OprId = GLHrds(0)
                    dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID") = OprId
                Else
                    OprId = GLHrds(1)
                    dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID") = OprId
                End If
            End If

            ' Sends the current state, packed as XML, to the business layer. The status and state
            ' it returns drive the rest of the method.
            strXmlmsg = ObjOM.FnCallFrmUIEvent(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), ctrlname, eventname, AllowOverride)
            ' The reply is unpacked with the detail schema, replacing the entity and field state
            ' held before the call.
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)

            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' The option grid is built, and state cached in Session, only on status "-1". Any
            ' other status returns the reply state as it is.
            If strXmlmsg(0) = "-1" Then
                OprId = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
                MnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
                ' Grid details come from the options store for this operation and menu. The key
                ' "BOPT_" plus the session id is passed with each such call here.
                dsOptn = objTTBaseOptions.Fn_SAM_sGetGridXML("BOPT_" & Session.SessionID, OprId, MnuId)
                If dsOptn.Tables.Count <> 0 Then
                    If dsOptn.Tables(0).Rows.Count <> 0 Then
                        ' The three XML fragments of the first row are joined, two spaces apart,
                        ' under one NewDataSet root. The result is stored as BOGrdXML.
                        OptDetails = "<NewDataSet>" & dsOptn.Tables(0).Rows(0).Item("XMLDet1") & "  " & dsOptn.Tables(0).Rows(0).Item("XMLDet2") & "  " & dsOptn.Tables(0).Rows(0).Item("XMLDet3") & "</NewDataSet>"

                        ' Each row read here is one option (GL head). It yields one input row, one
                        ' grid column and one totals entry.
                        dsGetOptn = objTTBaseOptions.Fn_SAM_sSelOprsOptions("BOPT_" & Session.SessionID, OprId)
                        ' For example, XMLID "5" gives "#TTBIntAcctTxn_5".
                        XMLIDStr = "#" + FldsDbTable + "_" & dsOptn.Tables(0).Rows(0).Item("XMLID")
                        For i = 0 To dsGetOptn.Tables(0).Rows.Count - 1
                            OptnID = dsGetOptn.Tables(0).Rows(i).Item("GLHeadName")
                            ' Default caption with underscores turned into spaces, e.g.
                            ' "Service_Charge" becomes "Service Charge". It is also the grid
                            ' column header used further down.
                            AmtDetails = OptnID.Replace("_", " ")
                            If Not ((OptLang = "en-US")) Then
                                ' For any browser language other than en-US the caption comes from
                                ' the resource key OprId & "_" & OptnID. The row markup uses it
                                ' only in that case.
                                OptDeCaption = objTdll.FNReadResource(OprId & "_" & OptnID, OptLang, "CAPTION")
                            End If

                            ' The four markups below differ only in caption and access: "N" in
                            ' WaiveAllowed makes the input ReadOnly, and any other value leaves it
                            ' editable. Each row has a 15-character limit and the same numeric key
                            ' handlers.
                            If dsGetOptn.Tables(0).Rows(i).Item("WaiveAllowed") = "N" Then
                                If Not ((OptLang = "en-US")) Then
                                    SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & OptDeCaption & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' ReadOnly=True  maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                                   "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                                Else
                                    SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & AmtDetails & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' ReadOnly=True  maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                                  "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                                End If
                            Else
                                If Not ((OptLang = "en-US")) Then
                                    SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & OptDeCaption & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                                   "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                                Else
                                    SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & AmtDetails & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                                  "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                                End If

                            End If

                            ' Adds a column spec of the form "Caption:200px:Right:Field,". This
                            ' must come before AmtDetails is reused for the totals string.
                            TransbusnColms = TransbusnColms & AmtDetails & ":200px:Right:" & OptnID & ","

                            ' Comma-separated list of the generated input ids. The trailing comma
                            ' is removed after the loop.
                            TotCtrlIds = TotCtrlIds & FldsDbTable & "_TXT" & OptnID & ","
                            ' The first option starts the totals map with the TxnAmount field. For
                            ' options A and B, TotColms becomes
                            ' "TTBIntAcctTxn_TXTTxnAmount.TxnAmount:TTBIntAcctTxn_TXTA.A:TTBIntAcctTxn_TXTB.B:",
                            ' keeping its final colon.
                            If TotColms = "" Then
                                AmtDetails = FldsDbTable & "_TXTTxnAmount.TxnAmount:" & FldsDbTable & "_TXT" & OptnID & "." & OptnID & ":"
                                TotColms = AmtDetails
                            Else
                                AmtDetails = TotColms & FldsDbTable & "_TXT" & OptnID & "." & OptnID & ":"
                                TotColms = AmtDetails
                            End If

                        Next

                        ' For example, "X,Y," becomes "X,Y". An empty list is left as it is.
                        If TotCtrlIds <> "" Then TotCtrlIds = TotCtrlIds.Remove(TotCtrlIds.Length - 1, 1)
                        SLBody = "<table id='" & FldsDbTable & "_CtrlTable' class='THeading' width='100%' border='0'>" & vbCrLf & SLBody & vbCrLf & "</table>"

                        ' The full column spec is the Option column, then the business columns
                        ' built by Fn_BuildClmStr, then one column per option, then TxnAmount. The
                        ' join works because the option specs already end with a comma.
                        SqlWClause = objTTBaseOptions.Fn_BuildClmStr(dsFlds.Tables("TBLCONTROL").Rows(0)("BusnColumns")) & TransbusnColms
                        SqlWClause = "Option:100px:Left:HeadName," & SqlWClause & "TxnAmount:200px:Right:TxnAmount"
                        FldsDbColumnNames = objTTBaseOptions.Fn_BOCtrlXML(FldsDbTable + "_GrdTrans", SqlWClause, XMLIDStr, UsrID, OptLang, Nothing)
                        ' The five generated values travel back to the client in TBLCONTROL inside
                        ' the returned XML.
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = OptDetails
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlIds
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = FldsDbColumnNames
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = SLBody
                        dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = TotColms

                    End If
                End If

                ' Caches the entity collection and field dataset under the screen id. FnSetToDB
                ' and FnDeleteFrmDB read "EntColl" back, and FnAsgnPrntValToOMProp reads a parent
                ' screen's "DsFlds".
                If Session(OptDcId & "EntColl") Is Nothing Then
                    Session.Add(OptDcId & "EntColl", ColnEntVar)
                Else
                    Session.Item(OptDcId & "EntColl") = ColnEntVar
                End If
                If Session(OptDcId & "Dsflds") Is Nothing Then
                    Session.Add(OptDcId & "Dsflds", dsFlds)
                Else
                    Session.Item(OptDcId & "Dsflds") = dsFlds
                End If
            End If

            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' Replies with the final state followed by the business-layer status code.
            FnCallFrmUIEvent = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"

        Catch Ex As Exception
            FnCallFrmUIEvent = "<CatchMsg>" & Ex.Message & "</CatchMsg>"
        End Try

    End Function

    ''' <summary>
    ''' Loads one settlement option into a new one-row table, TBLSETLMNTOPTN, and returns the state
    ''' with ErrStatus "0" if the option XML had no table or no row, or "-1" otherwise. An empty
    ''' option lookup adds no message and still reports "-1".
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnSetlmntOptn(ByVal XMLString As String, ByVal SetlmntID As String) As String

        Dim objBase As clsTTBusnsOptions = New clsTTBusnsOptions
        Dim dsGetOptn As DataSet = New DataSet
        Dim ds4DSXML As DataSet
        Try
            Dim evOprtnTag As String
            Dim GLHeadID As String
            Dim MnuId As String
            Dim OptionID As String
            Dim LangCode As String
            Dim OprId As String
            Dim OrgnlStrGLHeadId As String
            Dim SLBody As String
            Dim i As Integer
            Dim Dr_Row As DataRow
            Dim RdoColl As DataColumnCollection
            Dim strError As String
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            OprId = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            MnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            LangCode = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            ' Adding fails if the incoming XML already carries a table of this name, and the
            ' caller then gets a CatchMsg reply.
            dsFlds.Tables.Add("TBLSETLMNTOPTN")
            ' The row is added before the columns, so every column starts as DBNull in that row
            ' until the copy below fills it.
            Dr_Row = dsFlds.Tables("TBLSETLMNTOPTN").NewRow()
            dsFlds.Tables("TBLSETLMNTOPTN").Rows.Add(Dr_Row)
            RdoColl = dsFlds.Tables("TBLSETLMNTOPTN").Columns
            With RdoColl
                .Add("SetlmntID", Type.GetType("System.String"))
                .Add("SetlmntName", Type.GetType("System.String"))
                .Add("GLHeadIdCD", Type.GetType("System.String"))
                ' GLHeadID is typed Double, so the copied value must convert to a number or the
                ' assignment throws.
                .Add("GLHeadID", Type.GetType("System.Double"))
                .Add("GLHeadGrp", Type.GetType("System.String"))
                .Add("AutoCr", Type.GetType("System.String"))
                .Add("IDHID", Type.GetType("System.String"))
                .Add("VchType", Type.GetType("System.String"))
            End With
            ' The option is looked up by settlement id, operation and menu, and comes back as an
            ' XML string that FnXMLToDS turns into a DataSet.
            OptionID = objBase.Func_SAM_sSelOptionName("BOPT_" & Session.SessionID, SetlmntID, OprId, MnuId)
            If OptionID <> "" Then
                ds4DSXML = objTdll.FnXMLToDS(OptionID, "")

                If ds4DSXML.Tables.Count <> 0 Then
                    If ds4DSXML.Tables(0).Rows.Count <> 0 Then
                        Dr_Row = ds4DSXML.Tables(0).Rows(0)
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("SetlmntID") = Dr_Row("SetlmntID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("SetlmntName") = Dr_Row("SetlmntName")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("GLHeadIdCD") = Dr_Row("GLHeadIdCD")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("GLHeadID") = Dr_Row("GLHeadID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("GLHeadGrp") = Dr_Row("GLHeadGrp")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("AutoCr") = Dr_Row("AutoCr")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("IDHID") = Dr_Row("IDHID")
                        dsFlds.Tables("TBLSETLMNTOPTN").Rows(0)("VchType") = Dr_Row("VchType")
                        Dr_Row = Nothing

                    Else
                        ' Adds message Vald014, read from resources in the user's language.
                        ' Setting the return value to "0" here serves only as a flag read when the
                        ' reply is built.
                        strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "Vald014", "ERROR", objTdll.FNReadResource("Vald014", LangCode, "MSG"), "")
                        FnSetlmntOptn = "0"

                    End If
                Else
                    strerrmsg = objXMLMsg.FuncAppendMessage(strerrmsg, "V009", "ERROR", objTdll.FNReadResource("V009", LangCode, "MSG"), "")
                    FnSetlmntOptn = "0"

                End If

            End If
            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            ' The return value is still Nothing unless one of the error branches set it. Nothing
            ' compared with "0" is False, so the status is "-1".
            FnSetlmntOptn = XMLString & "<ErrStatus>" & IIf(FnSetlmntOptn = "0", "0", "-1") & "</ErrStatus>"

        Catch Ex As Exception
            FnSetlmntOptn = "<CatchMsg>" & Ex.Message & "</CatchMsg>"

        End Try

    End Function

    ''' <summary>
    ''' Saves the transaction. The entity values come from the Session cache when present. On status
    ''' "-1" the record status fields are cleared, the operation tag is set to "Z", and the dataset
    ''' is cached with its account ids blanked.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnSetToDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            Dim evOprtnTag As String
            Dim TBobj, ScrID As Object
            Dim ErrStatus As String
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            ScrID = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            ' The operation tag is read from the request before ColnEntVar may be swapped for the
            ' cached copy. The audit call below reads the tag from whichever collection is then in
            ' place.
            evOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")

            ' TBobj is declared As Object, so procInitEntVar and the other calls on it are
            ' late-bound.
            TBobj = New UL_AcctTransaction_Add
            StrDetXmlSchema = TBobj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = TBobj.FnXMLforCaption()

            ' A cached entity collection replaces the one that came with the request.
            If Not Session(ScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(ScrID & "EntColl")
            Else
                TBobj.procInitEntVar()
            End If
            Call objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ' For tags "A", "R" and "P" the stored tag is replaced. Any other tag is appended
            ' using the rule in FnChangeColValues, e.g. stored "E" with request "M" gives "EM".
            If evOprtnTag = "A" Or evOprtnTag = "R" Or evOprtnTag = "P" Then
                Call FnChangeColValues("evOprtnTag", evOprtnTag, False)
            Else
                Call FnChangeColValues("evOprtnTag", evOprtnTag, True)
            End If
            Call FnAsgnPrntValToOMProp()
            strXmlmsg = ObjOM.FnSetToDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            If strXmlmsg(0) = "-1" Then

                ' After a successful save these entity fields are blanked and the tag is set to
                ' "Z" before the reply XML is packed.
                FnChangeColValues("evRecStatus", "", False)
                FnChangeColValues("evRecModifiedStatus", "", False)
                FnChangeColValues("evModifiedBy", "", False)
                FnChangeColValues("evModifiedDate", "", False)
                FnChangeColValues("evTaskName", "", False)
                FnChangeColValues("evOprtnTag", "Z", False)
                ' The reply is packed here, before the account ids are blanked, so the client
                ' still receives them. Only the cached dataset loses them.
                XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                ' Removing first means the check below always finds the key empty and uses Add.
                Session.Remove(ScrID & "Dsflds")
                With dsFlds.Tables("INT_tInstLdgrHdr").Rows(0)
                    .Item("DAcctID") = ""
                    .Item("AcctID") = ""
                End With

                If Session(ScrID & "Dsflds") Is Nothing Then
                    Session.Add(ScrID & "Dsflds", dsFlds)
                Else
                    Session.Item(ScrID & "Dsflds") = dsFlds
                End If

            Else
                XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            End If
            FnSetToDB = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"

        Catch Ex As Exception
            FnSetToDB = "<CatchMsg>" & Ex.Message & "</CatchMsg>"

        End Try

    End Function

    ''' <summary>
    ''' Deletes the transaction. It follows FnSetToDB except for two points: only "A" and "R"
    ''' replace the operation tag, and the parent screen properties are not set before
    ''' ObjOM.FnDeleteFrmDB is called.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnDeleteFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Try
            Dim evOprtnTag As String
            Dim TBobj, ScrID As Object
            Dim ErrStatus As String
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            ScrID = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            evOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")

            TBobj = New UL_AcctTransaction_Add
            StrDetXmlSchema = TBobj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = TBobj.FnXMLforCaption()

            If Not Session(ScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(ScrID & "EntColl")
            Else
                TBobj.procInitEntVar()
            End If
            Call objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            If evOprtnTag = "A" Or evOprtnTag = "R" Then
                Call FnChangeColValues("evOprtnTag", evOprtnTag, False)
            Else
                Call FnChangeColValues("evOprtnTag", evOprtnTag, True)
            End If
            strXmlmsg = ObjOM.FnDeleteFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            If strXmlmsg(0) = "-1" Then

                FnChangeColValues("evRecStatus", "", False)
                FnChangeColValues("evRecModifiedStatus", "", False)
                FnChangeColValues("evModifiedBy", "", False)
                FnChangeColValues("evModifiedDate", "", False)
                FnChangeColValues("evTaskName", "", False)
                FnChangeColValues("evOprtnTag", "Z", False)
                ' Packed before the account ids are cleared, so the reply keeps them and only the
                ' cached dataset is blanked.
                XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                Session.Remove(ScrID & "Dsflds")
                With dsFlds.Tables("INT_tInstLdgrHdr").Rows(0)
                    .Item("DAcctID") = ""
                    .Item("AcctID") = ""
                End With

                If Session(ScrID & "Dsflds") Is Nothing Then
                    Session.Add(ScrID & "Dsflds", dsFlds)
                Else
                    Session.Item(ScrID & "Dsflds") = dsFlds
                End If

            Else
                XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            End If
            FnDeleteFrmDB = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"

        Catch Ex As Exception
            FnDeleteFrmDB = "<CatchMsg>" & Ex.Message & "</CatchMsg>"

        End Try

    End Function

    ''' <summary>
    ''' Fetches a transaction through ObjOM.FnFetchFrmDB. On status "-1" it rebuilds the option grid
    ''' in the same way as FnCallFrmUIEvent, then caches the result in Session under the screen id.
    ''' The schema here comes from UL_AcctTransaction_Add_TDS.
    ''' </summary>
    <WebMethod(enableSession:=True)> Public Function FnFetchFrmDB(ByVal XMLString As String, ByVal AllowOverride As Boolean, ByVal StrSendToAudit As String) As String
        Dim objBase As clsTTBusnsOptions = New clsTTBusnsOptions
        Dim dsOptn As DataSet = New DataSet
        Dim dsGetOptn As DataSet = New DataSet
        Dim MnuId As String
        Dim OprId As String
        Dim OprFName As String
        Dim OprScrID As String
        Dim SqlWClause As String
        Dim XMLIDStr As String
        Dim FldsDbColumnNames As String
        Dim strError As String
        Dim FldsDbTable As String
        Dim rowCnt As Integer
        Dim SLBody As String = ""
        Dim AmtDetails As String
        Dim OptDetails As String
        Dim TotCtrlIds As String
        Dim TransbusnColms As String
        Dim TotColms As String
        Dim OptnID As String
        Dim LangCd As String
        Dim ScrID As String
        Dim UsrID As String
        Dim OptLang As String
        Dim OptDcId As String
        Dim OptDeCaption As String
        Dim evOprtnTag As String
        Dim TBobj As Object
        Dim i As Integer
        Try
            objXMLMsg.FuncGetXMLString(XMLString, ColnEntVar, dsFlds, strerrmsg, "")
            ' This operation id goes unused. It is read again from the fetched header once the
            ' business layer has replied.
            OprId = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")
            MnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            ScrID = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            UsrID = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId")
            OptLang = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrBrwLang")
            OptDcId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evScrId")
            TBobj = New UL_AcctTransaction_Add_TDS
            FldsDbTable = "TTBIntAcctTxn"
            StrDetXmlSchema = TBobj.FnInitDataset()
            ObjOM.ScrXmlSchema = StrDetXmlSchema
            ObjOM.ScrXmlCaption = TBobj.FnXMLforCaption()
            evOprtnTag = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag")
            Call objBnkSysGen.ProcInsertAudit(objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evOprtnTag"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId"), Session.Item("UNQID"), objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evUsrId"), StrSendToAudit)
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Call FnChangeColValues("evOprtnTag", evOprtnTag, False)

            strXmlmsg = ObjOM.FnFetchFrmDB(objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg), AllowOverride)
            objXMLMsg.FuncGetXMLString(strXmlmsg(1), ColnEntVar, dsFlds, strerrmsg, StrDetXmlSchema)
            ' Any status other than "-1" returns the reply state at once, without grid building or
            ' caching.
            If strXmlmsg(0) <> "-1" Then
                XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
                FnFetchFrmDB = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
                Exit Function
            End If

            OprId = dsFlds.Tables("INT_tInstLdgrHdr").Rows(0).Item("OprID")

            MnuId = objBnkSysGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            dsOptn = objBase.Fn_SAM_sGetGridXML("BOPT_" & Session.SessionID, OprId, MnuId)
            If dsOptn.Tables.Count <> 0 Then
                If dsOptn.Tables(0).Rows.Count <> 0 Then
                    OptDetails = "<NewDataSet>" & dsOptn.Tables(0).Rows(0).Item("XMLDet1") & "  " & dsOptn.Tables(0).Rows(0).Item("XMLDet2") & "  " & dsOptn.Tables(0).Rows(0).Item("XMLDet3") & "</NewDataSet>"

                    dsGetOptn = objBase.Fn_SAM_sSelOprsOptions("BOPT_" & Session.SessionID, OprId)
                    XMLIDStr = "#" + FldsDbTable + "_" & dsOptn.Tables(0).Rows(0).Item("XMLID")
                    For i = 0 To dsGetOptn.Tables(0).Rows.Count - 1
                        OptnID = dsGetOptn.Tables(0).Rows(i).Item("GLHeadName")
                        AmtDetails = OptnID.Replace("_", " ")
                        If Not ((OptLang = "en-US")) Then
                            OptDeCaption = objTdll.FNReadResource(OprId & "_" & OptnID, OptLang, "CAPTION")
                        End If

                        If dsGetOptn.Tables(0).Rows(i).Item("WaiveAllowed") = "N" Then
                            If Not ((OptLang = "en-US")) Then
                                SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & OptDeCaption & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' ReadOnly=True  maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                               "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                            Else
                                SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & AmtDetails & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' ReadOnly=True  maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                              "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                            End If
                        Else
                            If Not ((OptLang = "en-US")) Then
                                SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & OptDeCaption & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                               "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf
                            Else
                                SLBody = SLBody & "<tr id='" & FldsDbTable & "_TR" & i & "'>" & vbCrLf & "<td class = 'TDNameAdd' width='20%' ><span id='" & FldsDbTable & "_LBL" & OptnID & "' class='mandatorylabel'>" & AmtDetails & "</span></td>" & vbCrLf & "<td  class = 'TDValueAdd' width='80%'><input name='" & FldsDbTable & ":TXT" & OptnID & "' type='text' maxlength='15' id='" & FldsDbTable & "_TXT" & OptnID & "' class='textfocusout' onfocus='fnOnFocusTTBsn(this);' onblur=" & Chr(34) & "fnOnLostFocus(this,'F');" & Chr(34) & " onkeypress=" & Chr(34) & _
                              "fnNumkeypress(this,2,1,1000000000000,'Y');" & Chr(34) & " onpropertychange=" & Chr(34) & "fnNumonly(this,'N');" & Chr(34) & " /></td>" & vbCrLf & "</tr>" & vbCrLf

                            End If
                        End If
                        TransbusnColms = TransbusnColms & AmtDetails & ":200px:Right:" & OptnID & ","

                        TotCtrlIds = TotCtrlIds & FldsDbTable & "_TXT" & OptnID & ","
                        If TotColms = "" Then
                            AmtDetails = FldsDbTable & "_TXTTxnAmount.TxnAmount:" & FldsDbTable & "_TXT" & OptnID & "." & OptnID & ":"
                            TotColms = AmtDetails
                        Else
                            AmtDetails = TotColms & FldsDbTable & "_TXT" & OptnID & "." & OptnID & ":"
                            TotColms = AmtDetails
                        End If

                    Next

                    If TotCtrlIds <> "" Then TotCtrlIds = TotCtrlIds.Remove(TotCtrlIds.Length - 1, 1)
                    SLBody = "<table id='" & FldsDbTable & "_CtrlTable' class='THeading' width='100%' border='0'>" & vbCrLf & SLBody & vbCrLf & "</table>"

                    SqlWClause = objBase.Fn_BuildClmStr(dsFlds.Tables("TBLCONTROL").Rows(0)("BusnColumns")) & TransbusnColms
                    SqlWClause = "Option:100px:Left:HeadName," & SqlWClause & "TxnAmount:200px:Right:TxnAmount"
                    FldsDbColumnNames = objBase.Fn_BOCtrlXML(FldsDbTable + "_GrdTrans", SqlWClause, XMLIDStr, UsrID, OptLang, Nothing)
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = OptDetails
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlIds
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = FldsDbColumnNames
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = SLBody
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = TotColms
                Else
                    ' With no option rows only the Option and TxnAmount columns are built. The XML
                    ' id string is then "#TTBIntAcctTxn_" with nothing after it, and the unfilled
                    ' option strings are written to TBLCONTROL as they stand.
                    XMLIDStr = "#" + FldsDbTable + "_"
                    SqlWClause = ""
                    SqlWClause = "Option:100px:Left:HeadName," & SqlWClause & "TxnAmount:200px:Right:TxnAmount"
                    FldsDbColumnNames = objBase.Fn_BOCtrlXML(FldsDbTable + "_GrdTrans", SqlWClause, XMLIDStr, UsrID, OptLang, Nothing)
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdXML") = OptDetails
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOTotXML") = TotCtrlIds
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BOGrdCols") = FldsDbColumnNames
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynCtrlXML") = SLBody
                    dsFlds.Tables("TBLCONTROL").Rows(0)("BODynXML") = TotColms
                End If
            End If

            ' If no options table came back, TBLCONTROL is left unchanged and only this caching
            ' step runs.
            If Session(ScrID & "EntColl") Is Nothing Then
                Session.Add(ScrID & "EntColl", ColnEntVar)
            Else
                Session.Item(ScrID & "EntColl") = ColnEntVar
            End If
            If Session(ScrID & "Dsflds") Is Nothing Then
                Session.Add(ScrID & "Dsflds", dsFlds)
            Else
                Session.Item(ScrID & "Dsflds") = dsFlds
            End If

            ' Reads back the objects just cached, so the reply is packed from the Session copies.
            ' procInitEntVar runs only if the entry is absent.
            If Not Session(ScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(ScrID & "EntColl")
            Else
                TBobj.procInitEntVar()
            End If

            If Not Session(ScrID & "Dsflds") Is Nothing Then
                dsFlds = Session(ScrID & "Dsflds")
            End If

            XMLString = objXMLMsg.FuncSetXMLString(ColnEntVar, dsFlds, strerrmsg)
            FnFetchFrmDB = XMLString & "<ErrStatus>" & strXmlmsg(0) & "</ErrStatus>"
            Exit Function

        Catch Ex As Exception
            FnFetchFrmDB = "<CatchMsg>" & Ex.Message & "</CatchMsg>"

        End Try

    End Function
    ''' <summary>
    ''' Sets the INNERTEXT of every entity whose NAME equals ItemName, so duplicate names all get
    ''' the new value. On success it returns Nothing, and the callers in this class discard the
    ''' return value.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, ByVal Append As Boolean)

        Try
            Dim ValCnt As Integer
            Dim ValI As Integer
            Dim PreVal
            ' UBound gives the last index, so every element is visited. A Nothing array throws and
            ' is turned into the CatchMsg return value.
            ValCnt = UBound(ColnEntVar)
            For ValI = 0 To ValCnt Step 1
                If ColnEntVar(ValI).Item("NAME") = ItemName Then
                    PreVal = ColnEntVar(ValI).Item("INNERTEXT")
                    ' A Collection cannot replace an item in place, so the value is removed and
                    ' added again under the same "INNERTEXT" key.
                    ColnEntVar(ValI).Remove("INNERTEXT")
                    If Append = True Then
                        ' Appending keeps only the first character of an old value longer than one
                        ' character: "AB" plus "M" gives "AM". A value of length 0 or 1 is simply
                        ' joined: "A" plus "M" gives "AM", and Nothing plus "M" gives "M".
                        If Len(PreVal) > 1 Then
                            ColnEntVar(ValI).Add((Left(PreVal, 1) & ItemValue), "INNERTEXT", Nothing, Nothing)
                        Else
                            ColnEntVar(ValI).Add((PreVal + ItemValue), "INNERTEXT", Nothing, Nothing)
                        End If
                    Else
                        ColnEntVar(ValI).Add(ItemValue, "INNERTEXT", Nothing, Nothing)
                    End If
                End If
            Next
        Catch Ex As Exception
            FnChangeColValues = "<CatchMsg>" & Ex.Message & "</CatchMsg>"
        End Try
    End Function

    ''' <summary>
    ''' Reads Session("PrntIDs") as "menuId|screenId" and sets the parent menu id, parent screen id
    ''' and parent dataset XML on ObjOM. For example, "M10|S20" loads Session("S20DsFlds"). Elements
    ''' after the second are ignored, and a single element sets only the menu id.
    ''' </summary>
    Private Function FnAsgnPrntValToOMProp()
        Try
            Dim Value() As String
            Dim MaxElements As Integer
            Dim ElementCount As Integer
            Dim dsParent As DataSet
            If Not Session("PrntIDs") Is Nothing Then
                Value = FnSplit(Session("PrntIDs"), "|")
                MaxElements = Value.Length - 1
                For ElementCount = 0 To MaxElements Step 1
                    Select Case ElementCount
                        Case 0
                            ObjOM.ParentMnuId = Value(0)
                        Case 1
                            ObjOM.ParentScrId = Value(1)
                            ' A parent screen with no cached dataset leaves dsParent as Nothing,
                            ' so GetXml throws. Throw passes the error to the calling web method,
                            ' which returns it as CatchMsg.
                            dsParent = Session.Item(Value(1) & "DsFlds")
                            ObjOM.ParentXML = dsParent.GetXml

                    End Select
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits Value on Splitter with VB Split. Empty segments are kept, so "A||B" gives {"A", "",
    ''' "B"}.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim DataArray() As String
            DataArray = Split(Value, Splitter)
            Return DataArray
        Catch
            Throw
        End Try
    End Function


#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' Designer constructor. It only creates the component container through InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    'Required method for Designer support - do not modify
    'the contents of this method with the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' Disposes the designer container when it exists, then lets the base class clean up.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
