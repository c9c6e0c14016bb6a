Imports System.Xml

Partial Public Class UL_SARPERREG_View
    Inherits System.Web.UI.Page
#Region "Local Variables"
#End Region

    ''' <summary>
    ''' Handles the Get Draft ("G"), History ("H") and Get Unauthorised ("U") toolbar codes, chosen
    ''' from ToolTxt's trimmed value; any other code does nothing. From a view screen (evOprtnTag
    ''' "V"), the code is saved in Session under the screen ID plus "CALLED", the state is
    ''' persisted, and the browser is sent to StrAddPageName. On other screens the matching routine
    ''' runs on this page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMenuID As String
            ' The hidden value's segments are: 1 menu ID, 2 screen ID, 3 menu path, 4 access
            ' rights.
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrScrAccessRight As String
            Dim StrMenuPath As String
            strMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrAccessRight = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            StrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            If ToolTxt.Value.Trim = "G" Then
                ' A True blnFrmShowMsg skips the audit entry. Each entry records the unique ID,
                ' the "Screen" kind, the user, the menu ID, today's date in
                ' Global_asax.DateFormat, and an action label.
                If blnFrmShowMsg = False Then
                    Call objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Session.Add replaces any existing entry for the key. Page_PreRender removes
                    ' it again on a non-postback load of this page.
                    Session.Add(StrScrID & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Redirect with False does not end the response, so the rest of the page
                        ' lifecycle, including Page_PreRender, still runs in this request.
                        ' CHILD=YES is added only for child pages.
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then 'Get History
                If blnFrmShowMsg = False Then
                    Call objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrID & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    Call objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrID & "CALLED", "U")

                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrScrAccessRight & "&MID=" & strMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Takes the upper-cased code typed into the posted txtGetIt field, which must be present in
    ''' the form. It resolves the code through objUIFunctions.FnGetItCommon and opens the matching
    ''' screen; a Nothing result puts focus back on the box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrSearchKey As String = Request.Form("txtGetIt").ToUpper()
            Dim clsCom As Collection = New Collection
            clsCom = objUIFunctions.FnGetItCommon(StrSearchKey, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))


            If IsNothing(clsCom) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' A HasValues of -1, which is VB's True, means a target was found. The hidden value is
            ' switched to the target's segments while its session entries are written, and is put
            ' back after navigation is queued.
            If clsCom.Item("HasValues") = -1 Then
                Dim StrPgHdnVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = clsCom.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += clsCom.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += clsCom.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += clsCom.Item("AccessRights")
                ' The "CALLED" entry joins acronym, screen type, mode and key fields with
                ' StrSeperator; with a separator ~, "A", "N", "V" and "K" give "A~N~V~K". The mode
                ' also goes to "PrntTlBarAXN". Both entries are keyed by the target's screen ID.
                Session.Item(clsCom.Item("ScreenId") & "CALLED") = clsCom.Item("ScrAcronym") + StrSeperator
                Session.Item(clsCom.Item("ScreenId") & "CALLED") += clsCom.Item("ScrType") + StrSeperator
                Session.Item(clsCom.Item("ScreenId") & "CALLED") += clsCom.Item("Mode") + StrSeperator
                Session.Item(clsCom.Item("ScreenId") & "CALLED") += clsCom.Item("KeyFields")
                Session.Item(clsCom.Item("ScreenId") & "PrntTlBarAXN") = clsCom.Item("Mode")
                ' With SplitLength above 1 and screen type "EV" or "N", PageType is emitted as a
                ' startup script; "EV" is also recorded in Session("evScrType"). Every other case
                ' treats PageType as a URL and redirects without ending the response, so the
                ' restore below still runs.
                If clsCom.Item("SplitLength") > 1 Then
                    If UCase(clsCom.Item("ScrType")) = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", clsCom.Item("PageType"))
                    ElseIf UCase(clsCom.Item("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", clsCom.Item("PageType"))
                    Else
                        Response.Redirect(clsCom.Item("PageType"), False)
                    End If
                Else
                    Response.Redirect(clsCom.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrPgHdnVal
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Updates every entry whose NAME equals ItemName, not just the first. A Collection item cannot
    ''' be reassigned, so INNERTEXT is removed and added again. With Append the old and new values
    ''' are joined, so "Z" plus "G" gives "ZG". An unknown name changes nothing. ColnEntVar must
    ''' already be built by procInitEntVar, since UBound fails on Nothing.
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i, iCnt As Integer
            iCnt = UBound(ColnEntVar)
            Dim OldValue As Object
            For i = 0 To iCnt
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    OldValue = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(OldValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first matching entry, or "" when the name is not found or
    ''' ColnEntVar has not been built.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i, iCnt As Integer
            If Not IsNothing(ColnEntVar) Then
                iCnt = UBound(ColnEntVar)
                For i = 0 To iCnt
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parses the XML with no resolver, so external references are not fetched. It takes the
    ''' top-level ERRMSG element and reports whether it has at least one direct child named MsgType;
    ''' otherwise the function ends returning the default False. Names match exactly, which is why
    ''' callers upper-case both the XML and the type:
    ''' "&lt;ERRMSG&gt;&lt;PROCESS/&gt;&lt;/ERRMSG&gt;" with "PROCESS" gives True. Input that is not
    ''' XML, or that lacks ERRMSG, raises an error to the caller.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim BP_ErrNode As XmlNode
        Dim objXmlDoc As XmlDocument
        Dim LangNode As XmlNodeList
        Dim errCount As Integer = 0
        Try
            objXmlDoc = New XmlDocument
            objXmlDoc.XmlResolver = Nothing
            objXmlDoc.LoadXml(StrXML)
            BP_ErrNode = objXmlDoc.SelectSingleNode("ERRMSG")
            LangNode = BP_ErrNode.SelectNodes(MsgType)
            errCount = LangNode.Count()
            If errCount > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads the button set, default focus and default event from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. BTNTYPE, DEFFOCUS and DEFEVENT must all be present.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim BP_ErrNode As XmlNode
        Dim BP_Node As XmlElement
        Try
            BP_ErrNode = XDoc.SelectSingleNode("ERRMSG")
            BP_Node = BP_ErrNode.Item("MSGBOXSET")
            StrBtnType = BP_Node.Item("BTNTYPE").InnerText
            StrDefFocus = BP_Node.Item("DEFFOCUS").InnerText
            StrDefEvent = BP_Node.Item("DEFEVENT").InnerText
            BP_Node = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the FnDispMsg client call for the message XML in StrRtnErrMsg. It records that XML in
    ''' ViewState("StrRtnErrMsg"), where btnHdnErrMsg_ServerClick checks the user's answer against
    ''' it. Button settings come from the message's own MSGBOXSET when present, otherwise from
    ''' Action.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrDefEvent As String
        Dim StrDefFocus As String
        Dim StrMsg As String
        Dim StrBtnType As String
        Try
            Dim BP_ErrNode As XmlNode
            Dim StrScript, StrScrTypeVal As String
            Dim objXmlDoc As XmlDocument = New XmlDocument
            objXmlDoc.XmlResolver = Nothing
            objXmlDoc.LoadXml(StrRtnErrMsg)
            BP_ErrNode = objXmlDoc.SelectSingleNode("ERRMSG")
            If BP_ErrNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(objXmlDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                ' Codes "C", "A" and "E" with business-rule exceptions get a yes/no box, with
                ' resource text P038 appended to MSGVALUE, focus on yes and no as the default
                ' event. "CN" on a page with child pages gets yes/no with P039 as the second
                ' message. The other listed codes get a single ok. An unlisted code leaves all
                ' three settings as Nothing, and they join the script as empty strings.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage Then
                            StrMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "yes"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If
            ' An "E" action whose message has no MSGVALUE text reloads from the dataset and
            ' returns. Nothing is shown, and the message is not stored in ViewState.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            ' Only the two message texts pass through JavaScriptStringEncode. The button, focus
            ' and event values come from the constants above or from MSGBOXSET.
            StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & System.Web.HttpUtility.JavaScriptStringEncode(StrMsg) & "');"
            ' After a toolbar action whose message has a PROCESS node, the client runs
            ' FnAfterTBaction. Otherwise, a VALIDATIONS node puts ToolTxt back to the previous
            ' action and rebuilds the toolbar. When ViewState holds no screen type, both paths
            ' fall back to "Y" with child pages and "N" without, and copy the result to
            ' HdnScrType.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrTypeVal = CStr(Me.ViewState("ScrType"))
                Else
                    If blnHasChildPage Then
                        StrScrTypeVal = "Y"
                    Else
                        StrScrTypeVal = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrTypeVal)
                StrScript = StrScript & "FnAfterTBaction('" & Trim(StrScrTypeVal) & "');"
            Else
                If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ToolTxt.Value = CStr(Me.ViewState("PreTBAction"))
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrTypeVal = CStr(Me.ViewState("ScrType"))
                    Else
                        If blnHasChildPage Then
                            StrScrTypeVal = "Y"
                        Else
                            StrScrTypeVal = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrTypeVal)
                    StrScript = StrScript & "objTB.Build('" & Trim(StrScrTypeVal) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTypeVal) & "');"
                End If
            End If
            StrScript &= "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrScript)
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE content followed by value, and
    ''' returns the whole document. The existing text is read from MSGVALUE whatever TagName is; the
    ''' one call here passes MSGVALUE, so the effect is an append. For example, "Limit reached." and
    ''' " Continue?" give "Limit reached. Continue?". Because InnerXml is set, value is parsed as
    ''' markup, and the tag must exist.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim XMLDoc As XmlDocument
        Dim XMLNodeList As XmlElement
        Try
            XMLDoc = New XmlDocument
            XMLDoc.XmlResolver = Nothing
            XMLDoc.LoadXml(XMLStr)
            XMLNodeList = XMLDoc.GetElementsByTagName(TagName).Item(0)
            XMLNodeList.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XMLDoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the InnerXml, markup included, of the first element named TagName anywhere in the
    ''' document, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim doc As XmlDocument
        Dim XMLNodeList As XmlNodeList
        Try
            doc = New XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml(Str)
            XMLNodeList = doc.GetElementsByTagName(TagName)
            If XMLNodeList.Count > 0 Then
                Return XMLNodeList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Picks a 1-based segment of the pipe-separated hidden value. For "M01|S01|P|RW", 1 gives
    ''' "M01" and 4 gives "RW", while 5 gives "" because only four parts exist. An empty Value
    ''' splits into one empty part, so 1 and 2 both give "". The five-slot array declared first is
    ''' replaced by Split's result.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrValues(4) As String
            StrValues = Split(Value, "|")
            If StrValues.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrValues(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes the session's UNQID, the screen ID and the key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId and returns its array as is. The array from the initial
    ''' ReDim is replaced by that result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim StrChk() As String
        Dim strUniqueID As String
        Try
            ReDim StrChk(2)
            strUniqueID = Session("UNQID")
            StrChk = objUIFunctions.FnGetUnAuthorizedId(strUniqueID, ScrId, KeyFields)
            Return StrChk
        Catch
            Throw
        End Try
    End Function
End Class
