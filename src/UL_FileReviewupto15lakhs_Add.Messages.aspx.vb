' Drives a screen's toolbar, "Get It" navigation and message-box display. Screen context travels
' in the hidden field HdnPageQryStrVal as a pipe-delimited "menu|screen|path|rights" string, which
' FnRetPageHdnVal splits by 1-based position. Entity values live in ColnEntVar, an array of
' collections keyed "NAME" and "INNERTEXT". FnRtnColValue reads it and FnChangeColValues writes
' it, and the "evOprtnTag" entry decides whether a toolbar action redirects or runs in place.
' Error messages arrive as XML strings rooted at ERRMSG, and FnShowMsgPage turns them into a
' startup script that calls FnDispMsg on the client.
Imports System.Xml
Imports System.Web
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI

Imports TTRMProcBS.DataObjects
Imports TTDataAccessWeb
Imports TTDataAccess
Imports THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial

Partial Public Class UL_FileReviewupto15lakhs_Add
    Inherits System.Web.UI.Page
    ' Variable declaration
    ' End of variable declaration
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The toolbar code is read from ToolTxt, not from the Action argument. Only "G", "H" and
        ' "U" are handled; any other code does nothing. Each branch follows the same pattern: if
        ' the current "evOprtnTag" is "V", the new mode is saved and the page redirects to
        ' StrAddPageName. Otherwise the matching Proc routine runs on this page.
        Try

            Dim StrPageMnuAcrRights As String
            Dim StrMnuAcr As String, StrScrAcr As String, StrMnuPath As String
            ' Positions are 1-based. For "M1|S1|P1|R", StrMnuAcr is "M1", StrScrAcr is "S1",
            ' StrMnuPath is "P1" and StrPageMnuAcrRights is "R".
            StrMnuAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrPageMnuAcrRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    ' The audit row is skipped when blnFrmShowMsg is True. It records the menu
                    ' acronym, today's date in Global_asax.DateFormat and an action label.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Session.Add replaces any existing value, so the key "<screen acronym>CALLED"
                    ' holds only the latest action code.
                    Session.Add(StrScrAcr & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' The tag is changed first so that the new mode is already in ColnEntVar when
                    ' the columns are stored and copied to session.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Response.Redirect leaves the response running, so the
                        ' rest of this method still executes. Child pages get "&CHILD=YES" added
                        ' to the query string.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the draft is fetched on this page, and the updated columns
                    ' are stored again afterwards.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrAcr & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrAcr & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPageMnuAcrRights & "&MID=" & StrMnuAcr & "&SCR=" & StrScrAcr & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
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
        Finally
        End Try
    End Function
    Private Function FnGetIt()
        Try

            Dim objCollection As Collection
            Dim StrGetItVal As String = Request.Form("txtGetIt").ToUpper()
            Dim HdnTempVal As String

            ' The new Collection is replaced at once by the call's result. If FnGetItCommon
            ' returns Nothing, focus goes back to the Get It box and nothing else happens.
            objCollection = New Collection()
            objCollection = objUIFunctions.FnGetItCommon(StrGetItVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(objCollection) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the integer form of VB True, so this branch runs only when the lookup found a
            ' target screen.
            If objCollection("HasValues") = -1 Then
                ' The hidden field is overwritten with the target screen's
                ' "menu|screen|path|rights" and restored at the end of this block. The current
                ' page therefore keeps its own values after the redirect or script is queued.
                HdnTempVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = objCollection("MnuId") + "|"
                HdnPageQryStrVal.Value += objCollection("ScreenId") + "|"
                HdnPageQryStrVal.Value += objCollection("MenuPath") + "|"
                HdnPageQryStrVal.Value += objCollection("AccessRights")
                ' The target screen reads its context from session. The "CALLED" key holds
                ' acronym, screen type, mode and key fields joined by StrSeperator, and
                ' "PrntTlBarAXN" holds the mode alone.
                Session(objCollection("ScreenId") & "CALLED") = objCollection("ScrAcronym") + StrSeperator
                Session(objCollection("ScreenId") & "CALLED") += objCollection("ScrType") + StrSeperator
                Session(objCollection("ScreenId") & "CALLED") += objCollection("Mode") + StrSeperator
                Session(objCollection("ScreenId") & "CALLED") += objCollection("KeyFields")
                Session(objCollection("ScreenId") & "PrntTlBarAXN") = objCollection("Mode")
                ' When SplitLength is above 1, types "EV" and "N" open PageType in a new window
                ' through a startup script, and only "EV" also sets evScrType. Every other type,
                ' and any SplitLength of 1 or less, redirects instead.
                If objCollection("SplitLength") > 1 Then
                    Select Case UCase(objCollection("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", objCollection("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", objCollection("PageType"))
                        Case Else
                            Response.Redirect(objCollection("PageType"), False)
                    End Select
                Else
                    Response.Redirect(objCollection("PageType"), False)
                End If
                HdnPageQryStrVal.Value = HdnTempVal
            End If
        Catch
            Throw
        Finally

        End Try
    End Function
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' A VB Collection item cannot be assigned in place, so INNERTEXT is removed and added
        ' again. Every entry whose NAME matches is changed, not just the first one, and no match
        ' leaves the array unchanged. ColnEntVar must be set, because this method has no Nothing
        ' check. With Append, "AB" plus "C" gives "ABC".
        Try
            Dim i As Integer
            Dim IMinVal, IMaxVal As Integer
            Dim ResultentVal As Object
            IMinVal = UBound(ColnEntVar, 1)
            For i = 0 To IMinVal
                If ColnEntVar(i)("NAME") = ItemName Then
                    ResultentVal = ColnEntVar(i)("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(ResultentVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        Finally
        End Try
    End Function
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        ' The result starts as "" and stays so when ColnEntVar is Nothing or no NAME matches.
        ' Otherwise the INNERTEXT of the first match is returned.
        Try
            Dim i As Integer
            Dim IMinVal, IMaxVal As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                IMinVal = UBound(ColnEntVar, 1)
                For i = 0 To IMinVal
                    If ColnEntVar(i)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        Finally
        End Try
    End Function
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        'Parameters StrXML contains the error messages, MsgType contains the MsgType which exists or not
        'If collection contains the value which depends on the parameter MsgType then it returns true. else False.
        Dim Idx As Integer
        ' The code counts child elements of the ERRMSG root that are named MsgType; an absent root
        ' makes objXml Nothing and the call fails. With no match, the function falls through to
        ' the Boolean default of False. Callers uppercase both arguments, so
        ' "<ERRMSG><VALIDATIONS/></ERRMSG>" with "VALIDATIONS" returns True.
        Try
            Dim objXml, objRoot, objNodes As XmlNode
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrXML)
            objXml = XDoc.SelectSingleNode("ERRMSG")
            Idx = objXml.SelectNodes(MsgType).Count
            If Idx > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, _
                    ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        'This method is used to find the default focus and the default button type and the default button click event.
        Try
            Dim XNdChild As XmlElement
            XNdChild = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = XNdChild("BTNTYPE").InnerText
            StrDefFocus = XNdChild("DEFFOCUS").InnerText
            StrDefEvent = XNdChild("DEFEVENT").InnerText
            XNdChild = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        'Parameters are Action(contains Toolbar Action) and AfterTbAction(This is for Validations like Required, future date validations)
        Dim StrScriptToRegister As String
        Dim StrBtnType, StrDefEvent, StrDefFocus, StrChildMsg As String
        Dim ScrType As String
        ' StrRtnErrMsg is the XML message. Settings in its MSGBOXSET take priority over the
        ' defaults per action code. If no branch matches, the three settings stay Nothing and
        ' become empty text in the script.
        Try
            Dim objXml, objRoot, objNodes As XmlNode
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            objXml = XDoc.SelectSingleNode("ERRMSG")
            If objXml.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                ''set the screen Type of the Custom Screens if the error message is displayed after ToolBar Actions
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' When a BRExceptions element is present, the text of resource P038 is
                        ' appended to MSGVALUE. The user then gets a yes/no box with focus on yes
                        ' and "no" as the default event.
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
                        ' Only a page with a child page gets the yes/no box. It also passes the
                        ' text of resource P039 as the last argument to FnDispMsg.
                        If blnHasChildPage Then
                            StrChildMsg = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' An edit that returns an empty MSGVALUE shows no message and reloads the data through
            ' FnRetriveFromDs. VB And does not short-circuit, so FnGetTagValue parses the XML for
            ' every action.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks in the XML so that it fits
                ' inside the single-quoted script argument.
                StrScriptToRegister = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrChildMsg & "');"
                ' Process messages raised after a toolbar action tell the client script the screen
                ' type. The type comes from ViewState when set; otherwise it is "Y" with a child
                ' page and "N" without one.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    If ViewState("ScrType") <> Nothing Then
                        ScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    ''The screen Type of the Custom Screens is passed with the function for change the Toolbar buttons while dispalying
                    ''error msg.
                    StrScriptToRegister = StrScriptToRegister & "FnAfterTBaction('" & Trim(ScrType) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' On validation messages the toolbar code goes back to the previous action,
                    ' and the client toolbar is rebuilt for the screen type.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        ScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    StrScriptToRegister = StrScriptToRegister & "objTB.Build('" & Trim(ScrType) & "');objTB.fnChangeTBBtn('" & Trim(ScrType) & "');"
                End If
                StrScriptToRegister = StrScriptToRegister & "</SCRIPT>"
                ' The obsolete Page.RegisterStartupScript emits only the first script per key in a
                ' request, so a second "ErrorMsg" call in the same request is ignored.
                RegisterStartupScript("ErrorMsg", StrScriptToRegister)
                ' The message is kept in ViewState so that it is still available on the next
                ' postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        'Parameteres are XMLStr(XML to be loaded), TagName(Tag name of XMl), value( Value of the specified tag)
        Try
            ' The first element named TagName gets its inner XML set to the current MSGVALUE
            ' content plus value. The prefix always comes from MSGVALUE, whatever TagName is.
            ' Because InnerXml is assigned, value is parsed as markup. For example, MSGVALUE
            ' "Failed." plus "X" gives "Failed.X". A missing tag leaves ele Nothing, and the
            ' assignment throws.
            Dim XmlDocument As New XmlDocument
            Dim xmllist As XmlNodeList
            XmlDocument.LoadXml(XMLStr)
            Dim ele As XmlElement
            ele = XmlDocument.GetElementsByTagName(TagName).Item(0)
            ele.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XmlDocument.InnerXml
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        'Parameteres are XMLStr(XML to be loaded),TagName(Tag name of XMl)
        'Function returns the tag Value of specified tag.
        Try
            ' GetElementsByTagName searches the whole tree and matches case-sensitively.
            ' "<ERRMSG><MSGVALUE>Hi</MSGVALUE></ERRMSG>" with "MSGVALUE" returns "Hi", and an
            ' absent tag returns "".
            Dim XmlDocument As New XmlDocument
            Dim xmlNodeList As XmlNodeList
            XmlDocument.LoadXml(Str)
            xmlNodeList = XmlDocument.GetElementsByTagName(TagName)
            If xmlNodeList.Count > 0 Then
                Return xmlNodeList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        'This function is generic purpose function which takes the parameter value and returns the 
        'indexed values of the value which is splitted with "|". Indexes are passed in ForMenuOrScreen....
        Try
            ' The Split result replaces the four-slot array. For "M|S|P|R", position 4 gives "R"
            ' and position 5 gives "". Position 0 would index -1 and throw.
            Dim result As String
            Dim SplitArr(4) As String
            SplitArr = Split(Value, "|")
            If SplitArr.Length < ForMenuOrScreenOrPathOrRights Then
                Return ""
            End If
            result = SplitArr(ForMenuOrScreenOrPathOrRights - 1)
            Return result
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        'Parameters ScrId(Screen ID of the screen whose unauthrorise ID need to fetched), KeyFields(Primary keys values of ScrId)
        ' This function is return unauthorised details of the ScrId by passing the parameters ScrId and KeyFields
        Try
            ' The session's UNQID is passed through to objUIFunctions along with ScrId and
            ' KeyFields. Its array is returned unchanged as an Object, since the function declares
            ' no return type.
            Dim Retval(2) As String
            Dim UnqId As String = Session("UNQID")
            Retval = objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
            Return Retval
        Catch
            Throw
        End Try
    End Function

End Class
