' Drives toolbar navigation, quick "Get It" jumps and server-message popups for an ASP.NET entry
' page. The G, H and U toolbar codes either redirect to the add page or run their action in place,
' depending on the current operation tag. Page state lives in ColnEntVar, an array of Collections
' keyed NAME and INNERTEXT, which is read through FnRtnColValue and written through
' FnChangeColValues. The menu, screen, path and access-rights values travel together in one
' pipe-delimited hidden field, which FnRetPageHdnVal splits by 1-based position. Server messages
' arrive as an ERRMSG XML string in StrRtnErrMsg. FnShowMsgPage takes button settings from that
' string or from the action code, then registers a startup script that calls client-side
' FnDispMsg.
Imports System
Imports System.Data.SqlClient
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web
Imports System.Web.Security

Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page



#Region "Declare Variables"


#End Region

#Region "Toolbar"

    ''' <summary>
    ''' The branch is chosen from the ToolTxt hidden field, not from the Action argument. G, H and U
    ''' each follow one pattern. An audit row is written unless blnFrmShowMsg is set. Then, when the
    ''' operation tag is V, the code is recorded under the screen's CALLED session key and the page
    ''' redirects to StrAddPageName. Otherwise the tag is switched and the matching Proc action runs
    ''' on this page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Dim StrMnuId, StrScrId, StrPgeId, StrAcr As String
        Try
            ' The hidden value is "menu|screen|path|rights", so "M1|S2|P3|RW" gives StrMnuId "M1",
            ' StrScrId "S2", StrPgeId "P3" and StrAcr "RW".
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrPgeId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case ToolTxt.Value.Trim
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' From view mode the entry collection and dataset fields are saved to storage
                    ' and session before the page is left.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites an existing key, so only the latest toolbar code
                        ' is kept for this screen.
                        Session.Add(StrScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        'change for t-ext
                        If IsChildPage Then
                            ' Passing False to Redirect does not end the response, so the rest of
                            ' the request still runs. CHILD=YES is appended only for child pages.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType & "&" & "CHILD" & "=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType, False)
                        End If


                    Else
                        ' The tag is set to G before the draft action runs, and storage and
                        ' session are refreshed after it.
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' History follows the same steps as G, with the tag H and ProcGetHistoryAction.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        'change for t-ext
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType & "&" & "CHILD" & "=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If

                ' Unauthorised follows the same steps as G, with the tag U and
                ' ProcGetUnauthorised.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        'change for t-ext
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType & "&" & "CHILD" & "=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgeId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
            End Select
        Catch Ex As Exception
            ' Throw with no operand rethrows the original exception with its stack trace intact.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resolves the code typed in txtGetIt through objUIFunctions.FnGetItCommon, passing the
    ''' current screen id, user and job role. It then opens the target screen and leaves its
    ''' parameters in the session.
    ''' </summary>
    Private Function FnGetIt()
        Try

            Dim StrGetItVal As String = CType(Request.Form("txtGetIt"), String).ToUpper
            Dim ColGetItIns As Collection = New Collection

            ColGetItIns = objUIFunctions.FnGetItCommon(StrGetItVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            Dim StrPrevUsrParam As String
            ' Nothing means the lookup found no target. Focus returns to the input and no session
            ' or navigation change is made.
            If IsNothing(ColGetItIns) Then
                SetFocus("txtGetIt")
                Exit Try
            End If


            Session("BtnTriggered") = "btnGetIt"
            If ColGetItIns("HasValues") = True Then
                ' The hidden field is swapped to the target screen's four values while navigation
                ' is set up, and it is restored at the end of this branch.
                StrPrevUsrParam = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = ColGetItIns.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += ColGetItIns.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColGetItIns.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColGetItIns.Item("AccessRights")
                ' The target's CALLED value holds acronym, screen type, mode and key fields in
                ' that order, joined by StrSeperator.
                Session.Item(ColGetItIns.Item("ScreenId") & "CALLED") = ColGetItIns.Item("ScrAcronym") + StrSeperator
                Session.Item(ColGetItIns.Item("ScreenId") & "CALLED") += ColGetItIns.Item("ScrType") + StrSeperator
                Session.Item(ColGetItIns.Item("ScreenId") & "CALLED") += ColGetItIns.Item("Mode") + StrSeperator
                Session.Item(ColGetItIns.Item("ScreenId") & "CALLED") += ColGetItIns.Item("KeyFields")


                ' PrntTlBarAXN keeps the mode on its own under the target screen id.
                Session.Item(ColGetItIns.Item("ScreenId") & "PrntTlBarAXN") = ColGetItIns.Item("Mode")

                ' When SplitLength is above 1, types EV and N open a new window through a startup
                ' script built from PageType. Any other type, or a SplitLength of 1 or less,
                ' redirects the current page.
                If ColGetItIns("SplitLength") > 1 Then
                    Select Case UCase(ColGetItIns.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColGetItIns.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColGetItIns.Item("PageType"))
                        Case Else
                            Response.Redirect(ColGetItIns.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColGetItIns.Item("PageType"), False)
                End If
                ' The original value is restored even after Redirect, because Redirect with False
                ' does not end the response.
                HdnPageQryStrVal.Value = StrPrevUsrParam

            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' VB Collection items are read-only by key, so INNERTEXT is removed and re-added. Every entry
    ''' whose NAME matches is updated, not only the first. With Append the old and new text are
    ''' joined, so "AB" plus "C" gives "ABC". ColnEntVar must already be set, because UBound on an
    ''' unset array throws.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim ColCnt As Integer
            Dim ArrCnt As Integer
            Dim ColVal As Object
            For ColCnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(ColCnt).Item("NAME") = ItemName Then
                    ColVal = ColnEntVar(ColCnt).Item("INNERTEXT")

                    ColnEntVar(ColCnt).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(ColCnt).Add(ColVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(ColCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when the array is
    ''' unset or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim ArrCnt, ColCnt As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                For ColCnt = 0 To UBound(ColnEntVar)
                    If ColnEntVar(ColCnt).Item("NAME") = ItemName Then
                        Return ColnEntVar(ColCnt).Item("INNERTEXT")
                    End If
                Next
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Counts direct children of the root ERRMSG element named MsgType. Callers upper-case both the
    ''' XML and the type, so matching is against upper-case tag names. With no match the function
    ''' falls through and returns False. A root not named ERRMSG leaves objXNode as Nothing, and the
    ''' resulting exception is rethrown.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim objXNode As XmlNode
        Dim objXDoc As New XmlDocument
        Dim IntNodeCnt As Integer
        Dim ChildNode As XmlNode
        Try
            objXDoc.LoadXml(StrXML)
            objXNode = objXDoc.SelectSingleNode("ERRMSG")
            IntNodeCnt = objXNode.SelectNodes(MsgType).Count
            If IntNodeCnt > 0 Then Return True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. Any
    ''' missing element throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim objUNode As XmlElement
            objUNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = objUNode.Item("BTNTYPE").InnerText
            StrDefFocus = objUNode.Item("DEFFOCUS").InnerText
            StrDefEvent = objUNode.Item("DEFEVENT").InnerText
            objUNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Chooses button type, default focus and default event, then builds and registers the
    ''' FnDispMsg popup script. Depending on the message kinds present, it adds a follow-up toolbar
    ''' script.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrRes As String
            Dim XNode As XmlNode
            Dim XDoc As New Xml.XmlDocument
            ' This local hides the page-level StrScrType used in FnGHUToolBarAction's redirect
            ' URLs.
            Dim StrScrType As String
            Dim StrBtnType, StrDefFocus, StrDefEvent, StrMsg As String
            Dim blnRes As Boolean
            Dim blnIsPrcMsgXist As Boolean

            XDoc.LoadXml(StrRtnErrMsg) ' Load It,.

            XNode = XDoc.SelectSingleNode("ERRMSG")
            ' Explicit MSGBOXSET settings in the message take precedence over the defaults chosen
            ' from the action code.
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then 'If Message Box Settings Applied Then Extract it.
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A and E, a BRExceptions entry makes a yes/no question. The text
                        ' of resource P038 is appended to MSGVALUE, focus goes to yes, and the
                        ' default event is no.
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

                        ' With a child page, CN passes the P039 text separately as StrMsg, the
                        ' last FnDispMsg argument, and leaves MSGVALUE unchanged.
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

            ' E with an empty MSGVALUE shows no popup. The data is reloaded through
            ' FnRetriveFromDs, and no script or ViewState entry is written. An E carrying
            ' BRExceptions never gets here, because P038 text has just been appended to its
            ' MSGVALUE.
            If Action = "E" And (FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "") Then ' Throw Popup Else just obey message box settings.
                FnRetriveFromDs()
                Exit Try
            Else
                ' The message is JavaScript-encoded, while the button settings are inserted as
                ' literal arguments.
                StrRes = "<SCRIPT language='javascript'>FnDispMsg('\" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" + StrBtnType + "', 'Alert',true,'" + StrDefFocus + "','" + StrDefEvent + "','" + StrMsg + "');"
            End If

            ' After a toolbar action, a Process message sets the screen type and hands it to
            ' FnAfterTBaction. The type comes from ViewState, or else is "Y" with a child page and
            ' "N" without one.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If ViewState("ScrType") <> Nothing Then
                    StrScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrType)
                StrRes = StrRes + "FnAfterTBaction('" & Trim(StrScrType) & "');"

            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ' A Validations message reverts the toolbar code to ViewState("PreTBAction") and
                ' rebuilds the client toolbar for the screen type.
                ToolTxt.Value = ViewState("PreTBAction")
                If ViewState("ScrType") <> Nothing Then
                    StrScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrType)
                StrRes = StrRes + "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"

            End If
            StrRes = StrRes & "</SCRIPT>"
            ' Startup scripts are keyed, so a second "ErrorMsg" registration in the same request
            ' is ignored.
            RegisterStartupScript("ErrorMsg", StrRes)

            ' Keeps the final message, including any appended resource text, for later postbacks.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg


        Catch Ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Load-Add-Check-Modify"


#End Region
    ''' <summary>
    ''' Sets the first TagName element's content to the current MSGVALUE text followed by value,
    ''' whatever TagName is. The value is assigned as InnerXml, so markup in it is parsed. A missing
    ''' tag yields Nothing and throws. The whole document is returned re-serialised.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim xmlDoc As XmlDocument
            xmlDoc = New XmlDocument
            xmlDoc.LoadXml(XMLStr)
            Dim ParentNodeList As XmlElement = xmlDoc.GetElementsByTagName(TagName).Item(0)
            ParentNodeList.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value

            Return xmlDoc.InnerXml
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner markup of the first TagName element anywhere in the document, or "" when
    ''' there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xmlDoc As XmlDocument
            xmlDoc = New XmlDocument
            xmlDoc.LoadXml(Str)
            Dim NodeList As XmlNodeList = xmlDoc.GetElementsByTagName(TagName)
            If NodeList.Count > 0 Then
                Return NodeList(0).InnerXml
            Else
                Return ""
            End If

        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Positions are 1-based. For "M1|S2|P3|RW", position 4 gives "RW" and position 5 gives "".
    ''' Position 0 passes the length check and then indexes -1, which throws. Split with -1 imposes
    ''' no limit on the number of parts.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArry(4) As String
            StrArry = Split(Value, "|", -1, CompareMethod.Binary)
            If StrArry.Length >= (ForMenuOrScreenOrPathOrRights) Then
                Return StrArry(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Forwards the session UNQID, the screen id and the key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId and returns its result unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim UnAuthId(2) As String
            Dim StrUNQId As String
            StrUNQId = Session("UNQID")
            UnAuthId = objUIFunctions.FnGetUnAuthorizedId(StrUNQId, ScrId, KeyFields)
            Return UnAuthId
        Catch Ex As Exception
            Throw
        End Try
    End Function
End Class
