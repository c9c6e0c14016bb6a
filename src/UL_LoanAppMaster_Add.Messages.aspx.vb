' Handles the toolbar actions Get Draft (G), History (H) and Get Unauthorised (U), the GetIt jump
' box, and the client-side message box shown after actions on the loan application add page. The
' toolbar and GetIt code read the pipe-delimited HdnPageQryStrVal through FnRetPageHdnVal. Both
' write "<ScreenId>CALLED" session entries and then either redirect or run the action in place.
' Operation state lives in ColnEntVar, an array of collections keyed "NAME" and "INNERTEXT", which
' FnRtnColValue reads and FnChangeColValues rewrites. FnShowMsgPage parses the ERRMSG XML in
' StrRtnErrMsg, picks button settings and registers an FnDispMsg startup script.
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports OM_INTACCTS
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Partial Public Class UL_LoanAppMaster_Add
    Inherits System.Web.UI.Page


#Region "Page Level Variable Declaration"

    ' This section is used to declare the strings used in the page'
    '1. The variables used for string in 1 page is declared in the part with comment'




    'Collection of Grid structure of Add /Edit modes'

    'It has 3 possible values either "M" -> Maker mode'
    '"C"-> Checker mode'
    '"V" -> viewer mode'

    'It hold boolean value whether the page is child'

    'It holds Add Page Name'

#End Region

#Region "Get Draft Action"

    ''' <summary>
    ''' ToolTxt decides which of the three actions runs, not the Action argument. Each branch
    ''' follows the same order: audit, set evOprtnTag to the action letter, then persist through
    ''' AsgnEntColintoStorage and AsgnDsfldsintoSession. In view mode it redirects; otherwise it
    ''' runs the matching Proc routine in place.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            'This function is call for actions "G"/"H"/"U"'

            Dim StrMenuId, StrAccessId, StrParentAccessId, StrAccessMode As String


            ' Segments are 1-based: MnuId|ScrId|MenuPth|AccessMode, so "10|S5|Loans|M" gives "10",
            ' "S5", "Loans" and "M".
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrAccessId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrParentAccessId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAccessMode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)


            If ToolTxt.Value.Trim = "G" Then
                ' The audit row records the session id, the user, menu id segment 1, today's date
                ' in Global_asax.DateFormat and the action label. Passing blnFrmShowMsg as True
                ' skips it.
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                'In the Screen, we can call Get Draft action even in ADD Mode'
                'For that purpose we are changing to View Mode'
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' In view mode the action letter is stored under "<ScreenId>CALLED", and the
                    ' page is reloaded with its own query parameters instead of running the action
                    ' here.
                    Session.Add(StrAccessId & "CALLED", "G")

                    FnChangeColValues("evOprtnTag", "G")
                    'This function is used to update the values of all elements into the ColnEntVar'
                    AsgnEntColintoStorage()
                    ' Storage and session are updated before the redirect, so the changed
                    ' operation tag is persisted first.
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then


                        ' Passing False to Redirect does not end the response, so execution
                        ' returns to the caller after this line. CHILD=YES is added only for child
                        ' pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else


                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    'Execute the logic for the Get Draft Action'

                    FnChangeColValues("evOprtnTag", "G")


                    ' Outside view mode the draft is fetched on this request and the result is
                    ' then persisted like the redirect path.
                    ProcGetDraftAction()
                    'This function is used to update the values of all elements into the ColnEntVar'
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")

                'In the Screen, we can call History action even in ADD Mode'
                'For that purpose we are changing to View Mode'
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrAccessId & "CALLED", "H")


                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then

                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else


                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType, False)

                    End If
                Else
                    'Execute the logic for the History Action'


                    FnChangeColValues("evOprtnTag", "H")


                    ' Same pattern as Get Draft, but loads history.
                    ProcGetHistoryAction()
                    'This function is used to update the values of all elements into the ColnEntVar'
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                'In the Screen, we can call GetUnauthorised action even in ADD Mode'
                'For that purpose we are changing to View Mode'
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrAccessId & "CALLED", "U")

                    FnChangeColValues("evOprtnTag", "U")
                    'This function is used to update the values of all elements into the ColnEntVar'
                    AsgnEntColintoStorage()

                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then

                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessMode & "&MID=" & StrMenuId & "&SCR=" & StrAccessId & "&MPT=" & StrParentAccessId & "&SCRTYP=" & StrScrType, False)

                    End If
                Else
                    'Execute the logic for the GetUnauthorised Action'


                    FnChangeColValues("evOprtnTag", "U")
                    ' Same pattern as Get Draft, but loads unauthorised records.
                    ProcGetUnauthorised()
                    'This function is used to update the values of all elements into the ColnEntVar'

                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch ex As Exception
            ' Every handler in this file rethrows unchanged, so failures reach the page's caller.
            Throw
        End Try
    End Function


#End Region

#Region "GetIt"


    ''' <summary>
    ''' Resolves the text typed in txtGetIt, uppercased, through FnGetItCommon using screen id
    ''' segment 2, the user and the job role, then navigates to the screen it returns.
    ''' </summary>
    Private Function FnGetIt()

        Try

            Dim StrGetItValue As String
            Dim gColParam As Collection
            Dim StrPrvMnuQverystrval As String

            '' Get the value from the Getit Textbox'
            StrGetItValue = Request.Form("txtGetIt").ToUpper
            gColParam = New Collection
            gColParam = objUIFunctions.FnGetItCommon(StrGetItValue, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' A Nothing result means the code could not be resolved; focus returns to the box and
            ' nothing else changes.
            If IsNothing(gColParam) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' HasValues is compared with -1, the integer form of VB True.
            If gColParam("HasValues") = -1 Then
                ' The hidden value is temporarily rewritten in the same
                ' MnuId|ScrId|MenuPth|AccessMode format for the target screen. It is restored at
                ' the end of this block.
                StrPrvMnuQverystrval = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = gColParam("MnuId") + "|"
                HdnPageQryStrVal.Value += gColParam("ScreenId") + "|"
                HdnPageQryStrVal.Value += gColParam("MenuPath") + "|"
                HdnPageQryStrVal.Value += gColParam("AccessRights")

                ' The target's CALLED entry is built as acronym, type, mode and key fields joined
                ' by StrSeperator. Its mode is also kept separately as PrntTlBarAXN.
                Session.Item(gColParam("ScreenId") & "CALLED") = gColParam("ScrAcronym") + StrSeperator
                Session.Item(gColParam("ScreenId") & "CALLED") += gColParam("ScrType") + StrSeperator
                Session.Item(gColParam("ScreenId") & "CALLED") += gColParam("Mode") + StrSeperator
                Session.Item(gColParam("ScreenId") & "CALLED") += gColParam("KeyFields")
                Session.Item(gColParam("ScreenId") & "PrntTlBarAXN") = gColParam("Mode")

                ' With more than one split part, EV and N screen types open in a new window by
                ' startup script, and EV also sets evScrType. Every other case redirects in the
                ' same window.
                If gColParam("SplitLength") > 1 Then
                    Select Case UCase(gColParam("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", gColParam("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", gColParam("PageType"))
                        Case Else
                            Response.Redirect(gColParam("PageType"), False)
                    End Select

                Else
                    Response.Redirect(gColParam("PageType"), False)
                End If
                ' Because the redirects pass False, this line still runs, so the page keeps its
                ' own menu values.
                HdnPageQryStrVal.Value = StrPrvMnuQverystrval
            End If


        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Other Functions"


    ''' <summary>
    ''' Updates every ColnEntVar entry whose NAME matches, not just the first. Collection items
    ''' cannot be reassigned, so INNERTEXT is removed and re-added. With Append, "AB" plus "C" gives
    ''' "ABC"; otherwise the value is replaced.
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)

        Try
            Dim Intcntr As Integer
            Dim StrTemp
            For Intcntr = 0 To UBound(ColnEntVar)

                If ColnEntVar(Intcntr).Item("NAME") = ItemName Then
                    StrTemp = ColnEntVar(Intcntr).Item("INNERTEXT")
                    ColnEntVar(Intcntr).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(Intcntr).Add(StrTemp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(Intcntr).Add(ItemValue, "INNERTEXT")
                    End If
                End If

            Next

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns INNERTEXT of the first entry whose NAME matches. It returns "" when ColnEntVar is
    ''' Nothing or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String

        Try
            FnRtnColValue = ""
            Dim Intcntr, TotValues As Integer
            If Not IsNothing(ColnEntVar) Then
                TotValues = UBound(ColnEntVar)
                For Intcntr = 0 To TotValues
                    If ColnEntVar(Intcntr).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(Intcntr).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


#End Region

#Region "Show Msg Page"

    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one child named MsgType. Otherwise it falls
    ''' through to the Boolean default, False. Callers uppercase both the XML and MsgType, so the
    ''' match ignores case.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim ObjDoc As New XmlDocument
            ObjDoc.LoadXml(StrXML)
            Dim ErrMsgXmlNode, MsgXmlNode As XmlNode
            Dim MsgTypeCnt As Integer
            ErrMsgXmlNode = ObjDoc.SelectSingleNode("ERRMSG")
            MsgTypeCnt = ErrMsgXmlNode.SelectNodes(MsgType).Count
            If MsgTypeCnt > 0 Then
                Return True
            End If
        Catch ex As Exception

            Throw
        End Try
    End Function

    'It is used to read the msgbox properties from XML string'
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim MsgBoxSetXmlNode As XmlElement
            ' Only the first MSGBOXSET child of ERRMSG is read. Its BTNTYPE, DEFFOCUS and DEFEVENT
            ' texts fill the three ByRef outputs.
            MsgBoxSetXmlNode = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = MsgBoxSetXmlNode("BTNTYPE").InnerText
            StrDefFocus = MsgBoxSetXmlNode("DEFFOCUS").InnerText
            StrDefEvent = MsgBoxSetXmlNode("DEFEVENT").InnerText
            MsgBoxSetXmlNode = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Chooses the button type, default focus and default event from MSGBOXSET when the XML has
    ''' one, otherwise from the action code. It then emits one startup script and saves the final
    ''' message in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrBtnType, StrDefFocus, StrDefEvent, strMsg As String
        Try
            Dim StrScript, StrScrType As String
            Dim ObjDoc As New XmlDocument
            ObjDoc.LoadXml(StrRtnErrMsg)
            Dim ErrMsgXmlNode, MsgBoxSetXmlNode As XmlNode
            ErrMsgXmlNode = ObjDoc.SelectSingleNode("ERRMSG")
            'Modified to handle multiple msgbox settings taken in xml.
            If ErrMsgXmlNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(ObjDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' Action codes C, A and E with a BRExceptions entry get resource P038
                        ' appended to MSGVALUE and a yes/no box whose default event is "no".
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then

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
                        ' For CN on a page with child pages, resource P039 goes in strMsg, the
                        ' last FnDispMsg argument, and a yes/no box defaults to "yes".
                        If blnHasChildPage = True Then
                            strMsg = objTdll.FNReadResource("P039", strlang, "MSG")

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

            ' An E action with an empty MSGVALUE shows no message; the page is refilled by
            ' FnRetriveFromDs instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            Dim strscr As String
            ' Every value is JavaScript-string-encoded so quotes or line breaks in the message
            ' cannot end the single-quoted literals early.
            strscr = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + HttpUtility.JavaScriptStringEncode(StrBtnType) + "', 'Alert',true,'" + HttpUtility.JavaScriptStringEncode(StrDefFocus) + "','" + HttpUtility.JavaScriptStringEncode(StrDefEvent) + "','" + HttpUtility.JavaScriptStringEncode(strMsg) + "');"

            'After the successful database update control will open view mode.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
                HdnScrType.Value = Trim(StrScrType)
                strscr = strscr + "FnAfterTBaction('" & Trim(StrScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                ' On validation messages the toolbar text is put back to the previous action from
                ' ViewState, and the toolbar is rebuilt for the same screen type.
                ToolTxt.Value = Me.ViewState("PreTBAction")

                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
                HdnScrType.Value = Trim(StrScrType)
                strscr = strscr + "objTB.Build('" + Trim(StrScrType) + "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
            End If
            strscr = strscr + "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", strscr)
            ' The final message, including any appended P038 text, is kept in ViewState for the
            ' next postback.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch ex As Exception
            Throw
        End Try
    End Function

    'It is used to change the tag value of MSGVALUE'
    'to handle multiple messages.Appending the new value with exiting one.
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        ' The new content is the existing MSGVALUE text followed by value, written to the first
        ' TagName element. For example, "Rule failed." plus the resource text gives "Rule
        ' failed.<resource text>". InnerXml is used, so markup in value is parsed as XML.
        Dim ObjDoc As XmlDocument = New XmlDocument
        Try
            Dim MsgValueElement As XmlElement
            ObjDoc.LoadXml(XMLStr)
            'Append the new value with existing value.
            MsgValueElement = ObjDoc.GetElementsByTagName(TagName).Item(0)
            MsgValueElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return ObjDoc.InnerXml
        Catch ex As Exception
            Throw
        End Try
    End Function

    'It is used to fetch the tag value from the given string'
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        ' Returns the inner XML of the first element named TagName anywhere in the document, or ""
        ' when there is none.
        Dim ObjDoc As XmlDocument = New XmlDocument
        Try
            ObjDoc.LoadXml(Str)
            Dim ListNodes As XmlNodeList
            ListNodes = ObjDoc.GetElementsByTagName(TagName)
            If ListNodes.Count > 0 Then Return ListNodes(0).InnerXml
            Return ""
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region


#Region "Common to All Pages"

    ''' <summary>
    ''' Values with fewer segments than the requested position return "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim QryStrArr As String() = New String(4) {}

            '==================================================================================================================================================
            ' QStrVal format = MnuId|ScrId|MenuPth|AccessMode
            ' QryStrArr(0) => MnuId,   QryStrArr(1) => ScrId,   QryStrArr(2) =>  MenuPth,   QryStrArr(3) => AccessMode
            '==================================================================================================================================================

            QryStrArr = Split(Value, "|")
            If QryStrArr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return QryStrArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields and returns the array
    ''' FnGetUnAuthorizedId gives back as is.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strnewparams(2), sessId As String
            sessId = Session("UNQID")
            strnewparams = objUIFunctions.FnGetUnAuthorizedId(sessId, ScrId, KeyFields)
            Return strnewparams
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region


End Class
