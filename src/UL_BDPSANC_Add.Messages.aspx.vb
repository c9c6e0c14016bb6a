' Drives the page's toolbar retrieval modes, the quick-jump to another screen and the rendering of
' message boxes from an XML message string. HdnPageQryStrVal carries "menu id|screen id|menu
' path|access rights", read by position through FnRetPageHdnVal. ColnEntVar is an array of
' collections with NAME and INNERTEXT entries, read by FnRtnColValue and rewritten by
' FnChangeColValues. The evOprtnTag entry records the current mode. StrRtnErrMsg holds an
' ERRMSG-rooted XML string that FnShowMsgPage inspects, adjusts and sends to the browser as a
' FnDispMsg script.
Imports Microsoft.VisualBasic
Imports THEMEPROCBS.clsUIFunctions
Imports THEMEPROCBSFRW.FRW.Exception
Imports System
Imports System.web.HttpUnhandledExceptionEventArgs
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.HttpRequest
Imports System.Web.HttpServerUtility
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Xml
Imports System.Web.UI.WebControls
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class UL_BDPSANC_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Handles the toolbar codes G, H and U held in ToolTxt. When the page is in view mode
    ''' (evOprtnTag "V"), it records the code in Session under the screen id plus "CALLED", switches
    ''' the mode, persists the state, and redirects to StrAddPageName. Otherwise it runs the
    ''' matching retrieval on this page and then persists the state.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Dim PgInstNo As String
        Dim PgScrId As String
        Dim PgMPath As String
        Dim Acr As String
        Try
            ' Positions 1 to 4 of the hidden pipe string are menu id, screen id, menu path and
            ' access rights; a missing position yields "".
            PgInstNo = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            PgScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            PgMPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Acr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                ' The audit row is written only when the call did not come with blnFrmShowMsg set.
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format((Now).Date, Global_asax.DateFormat), "GetDraft")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "G")
                    ' The mode is changed before AsgnEntColintoStorage so the stored collection
                    ' already carries the new mode when the redirected page loads.
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' With endResponse False the redirect does not stop the request, so the
                        ' rest of this method still runs after it; child pages add CHILD=YES to
                        ' keep that context.
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ' The mode must be set before the retrieval runs, and the storage calls come
                    ' after it so they save the retrieved state.
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format((Now).Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format((Now).Date, Global_asax.DateFormat), "GetUnauthorised")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & Acr & "&MID=" & PgInstNo & "&SCR=" & PgScrId & "&MPT=" & PgMPath & "&SCRTYP=" & StrScrType, False)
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
    ''' Looks up the code typed in txtGetIt, in upper case, through FnGetItCommon for this screen,
    ''' user and job role. A Nothing result puts focus back on the text box and stops.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim TcodeTyped As String
            Dim GetCollection As Collection
            TcodeTyped = Request.Form("txtGetIt").ToUpper
            GetCollection = New Collection
            GetCollection = objUIFunctions.FnGetItCommon(TcodeTyped, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(GetCollection) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is how VB represents True once it is converted to an integer, so this branch runs
            ' only when the lookup found a target screen.
            If GetCollection("HasValues") = -1 Then
                Dim TempStr As String
                TempStr = HdnPageQryStrVal.Value
                ' This builds the target's pipe string in the same order that FnRetPageHdnVal
                ' reads it; the original value is saved in TempStr and put back once navigation is
                ' queued.
                HdnPageQryStrVal.Value = GetCollection.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += GetCollection.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += GetCollection.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += GetCollection.Item("AccessRights")
                ' The target screen's CALLED entry is acronym, screen type, mode and key fields,
                ' joined with StrSeperator.
                Session.Item(GetCollection.Item("ScreenId") & "CALLED") = GetCollection("ScrAcronym") + StrSeperator
                Session.Item(GetCollection.Item("ScreenId") & "CALLED") += GetCollection.Item("ScrType") + StrSeperator
                Session.Item(GetCollection.Item("ScreenId") & "CALLED") += GetCollection.Item("Mode") + StrSeperator
                Session.Item(GetCollection.Item("ScreenId") & "CALLED") += GetCollection.Item("KeyFields")
                Session.Item(GetCollection.Item("ScreenId") & "PrntTlBarAXN") = GetCollection.Item("Mode")
                ' When SplitLength is above 1, screen types EV and N register the PageType text as
                ' a startup script keyed OpenNewWindow, and EV also sets evScrType. Any other
                ' type, or a SplitLength of 1 or less, is a plain redirect to PageType.
                If GetCollection.Item("SplitLength") > 1 Then
                    Select Case UCase(GetCollection("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", GetCollection.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", GetCollection.Item("PageType"))
                        Case Else
                            Response.Redirect(GetCollection.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(GetCollection.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = TempStr
            End If

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Updates every entry whose NAME matches, because the loop does not stop at the first match. A
    ''' Collection item cannot be replaced in place, so INNERTEXT is removed and added again under
    ''' the same key. With Append, an existing "A" and ItemValue "B" give "AB".
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim InnerColCnt As Integer
            Dim Value As Object
            For InnerColCnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(InnerColCnt).Item("NAME") = ItemName Then
                    Value = ColnEntVar(InnerColCnt).Item("INNERTEXT")
                    ' Remove raises an error when the key is absent, so each matching entry is
                    ' expected to hold an INNERTEXT item.
                    ColnEntVar(InnerColCnt).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(InnerColCnt).Add(Value + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(InnerColCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when ColnEntVar
    ''' is Nothing or nothing matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim InnerColCnt As Integer
            Dim ScrRtnVules As String

            ScrRtnVules = ""
            If Not IsNothing(ColnEntVar) Then
                For InnerColCnt = 0 To UBound(ColnEntVar)
                    If ColnEntVar(InnerColCnt).Item("NAME") = ItemName Then
                        ScrRtnVules = ColnEntVar(InnerColCnt).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return ScrRtnVules
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one direct child named MsgType; otherwise the
    ''' function ends without a Return and yields False. Callers upper-case both the XML and the
    ''' name, so the match ignores case, provided the root is written ERRMSG.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XDoc As XmlDocument
        Dim MNode As XmlNode
        Dim Cnt As Integer
        Try
            XDoc = New XmlDocument
            ' Clearing XmlResolver stops external resources from being resolved while the string
            ' is parsed; the other XML helpers here do the same.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrXML)
            MNode = XDoc.SelectSingleNode("ERRMSG")
            ' The path is relative to the root node, so only direct children count. If there is no
            ' ERRMSG root, MNode is Nothing and this line throws.
            Cnt = MNode.SelectNodes(MsgType).Count

            If Cnt > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Copies button type, default focus and default event from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. A missing child element makes InnerText fail, and that error is rethrown.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim ERXMLItemDocElmt As XmlElement
        Try
            ERXMLItemDocElmt = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = ERXMLItemDocElmt.Item("BTNTYPE").InnerText
            StrDefFocus = ERXMLItemDocElmt.Item("DEFFOCUS").InnerText
            StrDefEvent = ERXMLItemDocElmt.Item("DEFEVENT").InnerText
            ERXMLItemDocElmt = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Settings in an explicit MSGBOXSET take precedence over the defaults for each action.
    ''' Otherwise, read-style actions get a plain OK box. C, A and E get a yes/no box (focus yes,
    ''' default no) when a BRExceptions entry exists, with resource P038 text appended to MSGVALUE.
    ''' CN on a page with a child page gets a yes/no box whose callback text comes from resource
    ''' P039.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim btntype As String
        Dim DefFocus As String
        Dim DefEvent As String
        Dim XMLDOC As XmlDocument
        Dim ERXMLElmt As XmlNode
        Dim Script As String
        Dim ToolBarTxt As String
        Dim MsgBoxExist As Boolean
        Dim YESNOCBText As String

        Try
            XMLDOC = New XmlDocument
            XMLDOC.XmlResolver = Nothing
            XMLDOC.LoadXml(StrRtnErrMsg)
            ERXMLElmt = XMLDOC.SelectSingleNode("ERRMSG")
            If ERXMLElmt.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XMLDOC, btntype, DefFocus, DefEvent)
            Else
                Select Case Action
                    ' An action outside these lists leaves btntype, DefFocus and DefEvent as
                    ' Nothing; JavaScriptStringEncode turns Nothing into "".
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        btntype = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"
                    Case "C", "A", "E"
                        MsgBoxExist = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If MsgBoxExist = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            btntype = "yesno"
                            DefFocus = "yes"
                            DefEvent = "no"
                        Else
                            btntype = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage = True Then
                            YESNOCBText = objTdll.FNReadResource("P039", strlang, "MSG")
                            btntype = "yesno"
                            DefFocus = "yes"
                            DefEvent = "yes"
                        Else
                            btntype = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If

                End Select
            End If

            ' For action E with an empty MSGVALUE, no box is shown; the data is reloaded through
            ' FnRetriveFromDs and no script is registered.
            If Action = "E" And (FnGetTagValue(StrRtnErrMsg, "MSGVALUE")) = "" Then
                FnRetriveFromDs()
                Exit Function
            End If

            ' Each value is JavaScript-encoded because it sits inside a single-quoted string
            ' literal in the generated script.
            Script = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(btntype) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(DefFocus) & "','" & HttpUtility.JavaScriptStringEncode(DefEvent) & "','" & HttpUtility.JavaScriptStringEncode(YESNOCBText) & "');"
            ' VB's And does not short-circuit, so the Process check parses the XML even when
            ' AfterTbAction is False. The toolbar type comes from ViewState ScrType, or falls back
            ' to Y or N depending on whether the page has a child page.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If ViewState("ScrType") <> Nothing Then
                    ToolBarTxt = ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        ToolBarTxt = "Y"
                    Else
                        ToolBarTxt = "N"
                    End If
                End If
                HdnScrType.Value = Trim(ToolBarTxt)
                Script = Script & "FnAfterTBaction('" & Trim(ToolBarTxt) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ' On validation messages the toolbar code goes back to the action saved before
                ' this one, and the client toolbar is rebuilt for the same screen type.
                ToolTxt.Value = ViewState("PreTBAction")
                If ViewState("ScrType") <> Nothing Then
                    ToolBarTxt = ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        ToolBarTxt = "Y"
                    Else
                        ToolBarTxt = "N"
                    End If
                End If
                HdnScrType.Value = Trim(ToolBarTxt)

                Script = Script & "objTB.Build('" & Trim(ToolBarTxt) & "');objTB.fnChangeTBBtn('" & Trim(ToolBarTxt) & "');"
            End If
            Script = Script & "</SCRIPT>"

            ' The startup-script key ErrorMsg allows one such script per page. The final message
            ' is also kept in ViewState for later postbacks.
            RegisterStartupScript("ErrorMsg", Script)
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first TagName element to the current MSGVALUE text followed by value, then returns
    ''' the whole document as a string. For example, MSGVALUE "Rule failed. " plus "Proceed?"
    ''' becomes "Rule failed. Proceed?". The text goes into InnerXml, so it is parsed as markup, and
    ''' a missing element leaves ErrElmt Nothing and throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim xmldoc As XmlDocument
        Dim ErrElmt As XmlElement
        Try
            xmldoc = New XmlDocument
            xmldoc.XmlResolver = Nothing
            xmldoc.LoadXml(XMLStr)
            ErrElmt = xmldoc.GetElementsByTagName(TagName).Item(0)
            ErrElmt.InnerXml = (FnGetTagValue(XMLStr, "MSGVALUE") + value)
            Return xmldoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Searches the whole document, not just the root's children, and returns the inner XML of the
    ''' first element with the tag, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim xmldoc As XmlDocument
        Dim XmlElelist As XmlNodeList
        Try
            xmldoc = New XmlDocument
            xmldoc.XmlResolver = Nothing
            xmldoc.LoadXml(Str)
            XmlElelist = xmldoc.GetElementsByTagName(TagName)
            If XmlElelist.Count > 0 Then
                Return XmlElelist(0).InnerXml()
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The position is one-based. For "M01|S22|Root&gt;Sub|RW", position 2 gives "S22", and
    ''' position 5 gives "" because only four parts exist. Position 0 would index -1 and throw. The
    ''' four-element declaration is replaced by whatever array Split returns.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim ArrVal(4) As String
        Try
            ArrVal = Split(Value, "|")
            If ArrVal.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = ArrVal(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields to objUIFunctions and returns
    ''' its array unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim StrRet(2) As String
        Dim StrUNQID As String
        Try
            StrUNQID = Session("UNQID")
            StrRet = objUIFunctions.FnGetUnAuthorizedId(StrUNQID, ScrId, KeyFields)
            Return StrRet
        Catch
            Throw
        End Try
    End Function
End Class
