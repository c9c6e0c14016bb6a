' Handles the toolbar's G, H and U actions, the Get-It jump box and the display of XML messages.
' Navigation state travels in HdnPageQryStrVal as a pipe-separated menu|screen|path|rights string,
' which FnRetPageHdnVal reads by one-based position and FnGetIt rewrites for a moment. Entity
' values live in the ColnEntVar array of collections. FnRtnColValue reads them and
' FnChangeColValues changes them. The evOprtnTag entry decides whether a toolbar action redirects
' or runs in place. Messages arrive as XML with an ERRMSG root in StrRtnErrMsg. FnShowMsgPage
' picks the button settings, edits MSGVALUE through FnSetTagValue and FnGetTagValue, and registers
' a startup script.
Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four values are the pipe-separated parts of HdnPageQryStrVal in order. For
            ' example, "10|LS01|P|RW" gives menu 10, screen LS01, path P and rights RW.
            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPTid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Branches on the ToolTxt hidden field, not on the Action argument. G, H and U follow
            ' one pattern and differ only in the audit label, the tag value and the procedure run
            ' in place.
            Select Case ToolTxt.Value.Trim
                Case "G"
                    ' Passing blnFrmShowMsg as True skips the audit row for this action.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    ' When the tag is V, the action is handed to the add page by redirect instead
                    ' of running here. The tag is changed before the storage calls, so the stored
                    ' values already carry the new tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrid + "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' A redirect with False does not end the response, so the code after
                            ' the Select still runs. The query string rebuilds the four navigation
                            ' parts plus the screen type, and CHILD=YES is added only for child
                            ' pages.
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        ' For any tag other than V the draft is fetched on this page: the tag is
                        ' set first, then ProcGetDraftAction runs, then the results are stored.
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "H"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrid + "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrid + "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrACR + "&MID=" + StrMenuId + "&SCR=" + StrScrid + "&MPT=" + StrMPTid + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If

            End Select
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetIt()
        Try
            ' The typed Get-It code is upper-cased before lookup.
            Dim StrGetItValue As String = Request.Form("txtGetIt").ToUpper
            Dim ColGetItVal As New Collection
            ColGetItVal = objUIFunctions.FnGetItCommon(StrGetItValue, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session.Item("evUsrId"), Session.Item("evJobRole"))
            ' Nothing means the lookup returned no screen for the code. Focus goes back to the box
            ' and nothing else changes.
            If IsNothing(ColGetItVal) = True Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session.Item("BtnTriggered") = "btnGetIt"
            ' -1 is Visual Basic's numeric True, so this tests a boolean flag held in the
            ' collection.
            If ColGetItVal.Item("HasValues") = -1 Then
                Dim StrTmp As String = HdnPageQryStrVal.Value
                ' Builds the target screen's menu|screen|path|rights string in the order that
                ' FnRetPageHdnVal reads, positions 1 to 4.
                HdnPageQryStrVal.Value = ColGetItVal.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += ColGetItVal.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColGetItVal.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColGetItVal.Item("AccessRights")
                ' The target screen's CALLED session entry holds the acronym, screen type, mode
                ' and key fields joined by StrSeperator. PrntTlBarAXN holds the mode alone.
                Session.Item(ColGetItVal.Item("ScreenId") & "CALLED") = ColGetItVal.Item("ScrAcronym") + StrSeperator
                Session.Item(ColGetItVal.Item("ScreenId") & "CALLED") += ColGetItVal.Item("ScrType") + StrSeperator
                Session.Item(ColGetItVal.Item("ScreenId") & "CALLED") += ColGetItVal.Item("Mode") + StrSeperator
                Session.Item(ColGetItVal.Item("ScreenId") & "CALLED") += ColGetItVal.Item("KeyFields")
                Session.Item(ColGetItVal.Item("ScreenId") & "PrntTlBarAXN") = ColGetItVal.Item("Mode")
                ' With more than one split part, screen types EV and N open PageType through a
                ' startup script, and EV also sets evScrType. Any other type, or a single part,
                ' redirects instead.
                If ColGetItVal.Item("SplitLength") > 1 Then
                    Select Case UCase(ColGetItVal.Item("ScrType"))
                        Case "EV"
                            Session.Item("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColGetItVal.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColGetItVal.Item("PageType"))
                        Case Else
                            Response.Redirect(ColGetItVal.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColGetItVal.Item("PageType"), False)
                End If
                ' Restores this page's own navigation string. The redirect was issued without
                ' ending the response, so this line still runs.
                HdnPageQryStrVal.Value = StrTmp
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the INNERTEXT of every ColnEntVar entry whose NAME matches, not only the first. A
    ''' Collection item cannot be reassigned, so it is removed and added back under the same key.
    ''' With Append the new value is concatenated, so "AB" plus "C" gives "ABC". If nothing matches,
    ''' the array is left unchanged.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim UboundColVar As Integer
            Dim TmpVal
            UboundColVar = UBound(ColnEntVar, 1)
            For Z As Integer = 0 To UboundColVar
                If ColnEntVar(Z).Item("NAME") = ItemName Then
                    TmpVal = ColnEntVar(Z).Item("INNERTEXT")
                    ColnEntVar(Z).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(Z).Add(TmpVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(Z).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns an empty string when
    ''' ColnEntVar is Nothing or when no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Dim UboundColVar As Integer = UBound(ColnEntVar, 1)
                Dim Z As Integer
                For Z = 0 To UboundColVar
                    If ColnEntVar(Z).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(Z).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts the child elements named MsgType directly under the ERRMSG root. Callers upper-case
    ''' both the XML and the name, so "BRExceptions" matches a BRExceptions element written in any
    ''' case. With no match the function falls through and returns the Boolean default, False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XDoc As XmlDocument
        Dim xmlNdTmp As XmlNode
        Dim xmlNL As XmlNodeList
        Dim Count As Integer
        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(StrXML)
            xmlNdTmp = XDoc.SelectSingleNode("ERRMSG")
            Count = xmlNdTmp.SelectNodes(MsgType).Count
            If Count > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the three ByRef strings.
    ''' FnShowMsgPage calls it only after checking that MSGBOXSET exists.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xmlNL As XmlElement
            xmlNL = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xmlNL.Item("BTNTYPE").InnerText
            StrDefFocus = xmlNL.Item("DEFFOCUS").InnerText
            StrDefEvent = xmlNL.Item("DEFEVENT").InnerText
            xmlNL = Nothing
        Catch
            Throw
        End Try
    End Function

    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim XDoc As XmlDocument
        Dim xmlNdTmp As XmlNode
        Dim strShwMsg As String, BtnType As String
        Dim DefEvent As String, DefFocus As String, GridValidate As Boolean
        Dim StrScrtype As String

        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            xmlNdTmp = XDoc.SelectSingleNode("ERRMSG")

            ' Settings given in the XML take priority; otherwise they are chosen from the action
            ' code.
            If xmlNdTmp.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, BtnType, DefFocus, DefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        BtnType = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A and E, a BRExceptions entry turns the box into a yes/no prompt
                        ' and appends the text of resource P038 to MSGVALUE. The default focus is
                        ' yes and the default event is no.
                        GridValidate = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If GridValidate = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            BtnType = "yesno"
                            DefFocus = "yes"
                            DefEvent = "no"

                        Else
                            BtnType = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                    Case "CN"
                        ' For CN on a page with child pages, the text of resource P039 is placed
                        ' in strShwMsg. It then becomes the last FnDispMsg argument when the
                        ' script is built below.
                        If blnHasChildPage = True Then
                            strShwMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            BtnType = "yesno"
                            DefFocus = "yes"
                            DefEvent = "yes"
                        Else
                            BtnType = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                End Select
            End If
            ' An E action with no message text shows nothing. It reloads through FnRetriveFromDs
            ' and returns before any script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            ' Each argument is JavaScript-string-encoded, so quotes in the XML cannot break the
            ' single-quoted arguments. strShwMsg is read here before it is overwritten, which
            ' passes the CN prompt text along.
            strShwMsg = "<SCRIPT language='javascript'>FnDispMsg('" + System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + System.Web.HttpUtility.JavaScriptStringEncode(BtnType) + "', 'Alert',true,'" + System.Web.HttpUtility.JavaScriptStringEncode(DefFocus) + "','" + System.Web.HttpUtility.JavaScriptStringEncode(DefEvent) + "','" + System.Web.HttpUtility.JavaScriptStringEncode(strShwMsg) + "');"

            ' A Process message after a toolbar action adds FnAfterTBaction. Failing that, a
            ' Validations message restores the previous toolbar action from ViewState and rebuilds
            ' the toolbar. Both use the stored screen type if there is one, else Y when the page
            ' has child pages and N when it does not.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                If ViewState.Item("ScrType") <> Nothing Then
                    StrScrtype = ViewState.Item("ScrType")
                Else

                    If blnHasChildPage = True Then
                        StrScrtype = "Y"
                    Else
                        StrScrtype = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrtype)
                strShwMsg += "FnAfterTBaction('" + Trim(StrScrtype) + "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                ToolTxt.Value = ViewState.Item("PreTBAction")
                If ViewState.Item("ScrType") <> Nothing Then
                    StrScrtype = ViewState.Item("ScrType")
                Else

                    If blnHasChildPage = True Then
                        StrScrtype = "Y"
                    Else
                        StrScrtype = "N"
                    End If

                End If
                HdnScrType.Value = Trim(StrScrtype)
                strShwMsg += "objTB.Build('" + Trim(StrScrtype) + "');objTB.fnChangeTBBtn('" + Trim(StrScrtype) + "');"
            End If
            strShwMsg += "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", strShwMsg)
            ' Keeps the final message XML, including any appended P038 text, in ViewState across
            ' the postback.
            ViewState.Item("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the inner XML of the first TagName element to MSGVALUE's current inner XML followed by
    ''' value, whatever TagName is, and returns the whole document. For example, "Bad rate." plus "
    ''' Continue?" gives "Bad rate. Continue?". The value is parsed as markup, so it may contain
    ''' tags.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim XDoc As XmlDocument
        Dim xmlNLst As XmlNodeList
        Dim XMLNde As XmlElement
        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(XMLStr)
            XMLNde = XDoc.GetElementsByTagName(TagName).Item(0)
            XMLNde.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim XDoc As System.Xml.XmlDocument
        Dim Xnode As System.Xml.XmlNodeList
        Try
            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(Str)
            ' Searches the whole document at any depth. With several matches the first in document
            ' order wins, and an absent tag gives an empty string.
            Xnode = XDoc.GetElementsByTagName(TagName)
            If Xnode.Count > 0 Then
                ' Returns InnerXml, so nested tags and entities such as "&amp;" come back
                ' unchanged.
                Return Xnode(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The position is one-based over the pipe-separated parts. "10|LS01|P|RW" with 2 gives "LS01",
    ''' while "10|LS01" with 4 has only two parts and gives an empty string.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim TmpSplit(4) As String
        Try
            TmpSplit = Split(Value, "|")
            If TmpSplit.Length >= ForMenuOrScreenOrPathOrRights Then
                Return TmpSplit(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever objUIFunctions.FnGetUnAuthorizedId gives for the session's UNQID, the
    ''' screen and the key fields. The three-slot array declared first is replaced by that result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim UnqScrName(2) As String
            Dim StrSessionid As String = Session.Item("UNQID")
            UnqScrName = objUIFunctions.FnGetUnAuthorizedId(StrSessionid, ScrId, KeyFields)
            Return UnqScrName
        Catch
            Throw
        End Try
    End Function

End Class
