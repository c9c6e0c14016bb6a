Imports System.Linq
Imports System.Xml
Imports System.Xml.Linq
Imports TTADO = WELNONOFRW.FRW.TTAdoc
Imports VB = Microsoft.VisualBasic
Imports TTDA = WELNONOFRW.FRW.TTDeveloper
Imports TTAUD = WELNONOFRW.FRW.TTAuditTrail

Partial Public Class UL_TopScores_Add
    Inherits System.Web.UI.Page


#Region "Toolbar"
    ''' <summary>
    ''' Acts on the trimmed ToolTxt value, which is "G", "H" or "U"; other codes do nothing. In view
    ''' mode ("V") it stores the code under the screen's CALLED key and sets the operation tag. It
    ''' then saves storage and redirects to StrAddPageName with the menu, screen, path and rights
    ''' from the hidden value, adding CHILD=YES for child pages. In other modes it runs the matching
    ''' Proc action in place and saves storage.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMnuId, strScrId, strMPth, strRights As String
            ' HdnPageQryStrVal holds "menu|screen|path|rights", and FnRetPageHdnVal reads it with
            ' 1-based positions.
            strMnuId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            strMPth = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            strRights = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            If Me.ToolTxt.Value.Trim = "G" Then 'Get Draft
                If Not blnFrmShowMsg Then
                    ' The audit row is skipped when blnFrmShowMsg is True. Replays from the
                    ' message box are therefore not audited a second time.
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Session.Add places the requested action under the screen id plus CALLED.
                    ' Page_PreRender removes keys of this form on a first load.
                    Me.Session.Add(strScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Storage is written before the redirect so that the page opened next reads
                    ' the changed operation tag. Redirect with False lets the current request
                    ' finish normally.
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                    Else
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    Me.ProcGetDraftAction()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then 'Histroy
                If Not blnFrmShowMsg Then
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Me.Session.Add(strScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                    Else
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    Me.ProcGetHistoryAction()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then 'Unauthourized
                If Not blnFrmShowMsg Then
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Me.Session.Add(strScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                    Else
                        Me.Response.Redirect(Me.StrAddPageName & "?ACR=" & strRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMPth & "&SCRTYP=" & Me.StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    Me.ProcGetUnauthorised()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetIt()
        Try
            Dim strGetKey As String
            ' The Get-It key comes straight from the posted form and is upper-cased, so lookups
            ' ignore case. A missing form field throws, and the error goes to the caller.
            strGetKey = Request.Form("txtGetIt").ToUpper
            Dim Cols As New Collection
            Dim StrQryString As String

            Cols = objUIFunctions.FnGetItCommon(strGetKey, FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result means the key found no screen. Focus goes back to the input and
            ' nothing else changes.
            If IsNothing(Cols) Then
                SetFocus("txtGetIt")
                Exit Function
            End If

            ' BtnTriggered is set even when HasValues is not -1. Page_Load consumes it on the next
            ' first-load of a page.
            Session.Item("BtnTriggered") = "btnGetIt"
            If Cols.Item("HasValues") = -1 Then
                StrQryString = HdnPageQryStrVal.Value
                ' The hidden value is rewritten for the target screen in the order FnRetPageHdnVal
                ' expects, for example "M1|S9|Path|RW".
                HdnPageQryStrVal.Value = Cols.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += Cols.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += Cols.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += Cols.Item("AccessRights")
                ' The CALLED value is acronym, type, mode and key fields joined with StrSeperator,
                ' stored under the target screen id.
                Session.Item(Cols.Item("ScreenId") & "CALLED") = Cols.Item("ScrAcronym") + StrSeperator
                Session.Item(Cols.Item("ScreenId") & "CALLED") += Cols.Item("ScrType") + StrSeperator
                Session.Item(Cols.Item("ScreenId") & "CALLED") += Cols.Item("Mode") + StrSeperator
                Session.Item(Cols.Item("ScreenId") & "CALLED") += Cols.Item("KeyFields")
                Session.Item(Cols.Item("ScreenId") & "PrntTlBarAXN") = Cols.Item("Mode")
                ' When SplitLength is above 1 and the type is EV or N, PageType is registered as
                ' client script under OpenNewWindow. Any other case redirects to PageType. EV also
                ' sets evScrType, which Page_Load consumes once.
                If Cols.Item("SplitLength") > 1 Then
                    If VB.UCase(Cols.Item("ScrType")) = "EV" Then
                        Session.Item("evScrType") = "EV"
                        Me.RegisterStartupScript("OpenNewWindow", Cols.Item("PageType"))
                    ElseIf VB.UCase(Cols.Item("ScrType")) = "N" Then
                        Me.RegisterStartupScript("OpenNewWindow", Cols.Item("PageType"))
                    Else
                        Response.Redirect(Cols.Item("PageType"), False)
                    End If
                Else
                    Response.Redirect(Cols.Item("PageType"), False)
                End If
                ' The hidden value goes back to this screen's own query value, so the page
                ' rendered in this response keeps its identity.
                HdnPageQryStrVal.Value = StrQryString
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Multiple Row Field Name Value Change "
    ''' <summary>
    ''' ColnEntVar is an array of Collections, each with NAME and INNERTEXT items. A Collection item
    ''' cannot be replaced, so INNERTEXT is removed and added again. Every entry with a matching
    ''' name is updated. With Append, "V" plus "G" gives "VG". ColnEntVar must already be loaded,
    ''' because UBound fails on Nothing.
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim intUBound, I As Integer
            intUBound = UBound(ColnEntVar, 1)
            For I = 0 To intUBound
                If ColnEntVar(I).Item("NAME") = ItemName Then
                    Dim StrTemp As Object
                    StrTemp = ColnEntVar(I).Item("INNERTEXT")
                    ColnEntVar(I).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(I).Add(StrTemp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(I).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, and "" when nothing matches or
    ''' ColnEntVar is Nothing. The GoTo leaves the loop at the first match.
    ''' </summary>
    Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim intUBound, I As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                intUBound = UBound(ColnEntVar, 1)
                For I = 0 To intUBound
                    If ColnEntVar(I).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(I).Item("INNERTEXT")
                        GoTo RtnVal
                    End If
                Next
            End If
RtnVal:
        Catch
            Throw
        Finally

        End Try
    End Function

#End Region

#Region "Message Box Functions"
    ''' <summary>
    ''' Looks for child elements named MsgType under the ERRMSG root and returns True when at least
    ''' one exists, otherwise the default False. Callers upper-case both the XML and the type, so a
    ''' Process node matches "PROCESS". Without an ERRMSG root, y is Nothing and the call throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As XmlDocument = New XmlDocument
            ' Setting the resolver to Nothing stops LoadXml from fetching external DTDs or
            ' entities.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrXML)
            Dim y As XmlNode
            Dim intCount As Integer
            y = XDoc.SelectSingleNode("ERRMSG")
            intCount = y.SelectNodes(MsgType).Count
            If intCount > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. A missing element throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim y As XmlElement
            y = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = y.Item("BTNTYPE").InnerText
            StrDefFocus = y.Item("DEFFOCUS").InnerText
            StrDefEvent = y.Item("DEFEVENT").InnerText
            y = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns StrRtnErrMsg into a client FnDispMsg call. Explicit MSGBOXSET settings win. Without
    ''' them, the button style is chosen from the Action code. The message XML is kept in ViewState,
    ''' where btnHdnErrMsg_ServerClick reads it back when the user answers.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim strBtnsType As String
            Dim strDefFcs As String
            Dim strDefEvnt As String
            Dim StrErrMsg As String
            Dim XDoc As XmlDocument = New XmlDocument
            Dim y As XmlNode
            Dim strAlertMsg As String
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            y = XDoc.SelectSingleNode("ERRMSG")
            If y.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, strBtnsType, strDefFcs, strDefEvnt)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        strBtnsType = "ok"
                        strDefFcs = "ok"
                        strDefEvnt = "ok"
                    Case "C", "A", "E"
                        ' For "C", "A" or "E" with a BRExceptions node, resource text P038 is
                        ' appended to MSGVALUE. A yes/no box is shown, and a "Y" answer becomes an
                        ' override in btnHdnErrMsg_ServerClick.
                        If FnIsMsgTypeExist(VB.UCase(StrRtnErrMsg), VB.UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            strBtnsType = "yesno"
                            strDefFcs = "yes"
                            strDefEvnt = "no"
                        Else
                            strBtnsType = "ok"
                            strDefFcs = "ok"
                            strDefEvnt = "ok"
                        End If
                    Case "CN"
                        If Me.blnHasChildPage Then
                            ' Only "CN" on a page with a child sets strAlertMsg, from resource
                            ' P039. For all other actions it is passed to the script empty.
                            strAlertMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            strBtnsType = "yesno"
                            strDefFcs = "yes"
                            strDefEvnt = "yes"
                        Else
                            strBtnsType = "ok"
                            strDefFcs = "ok"
                            strDefEvnt = "ok"
                        End If
                End Select

            End If

            ' An "E" action with an empty MSGVALUE shows nothing and only refreshes the controls
            ' from the dataset.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks, so the XML fits inside
                ' the single-quoted JavaScript argument.
                StrErrMsg = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & strBtnsType & "', 'Alert',true,'" & strDefFcs & "','" & strDefEvnt & "','" & strAlertMsg & "');"
                Dim strCurScrType As String
                ' After a toolbar action, a Process message also calls FnAfterTBaction with the
                ' screen type. ViewState ScrType is used first, otherwise "Y" when the page has a
                ' child and "N" when it does not.
                If AfterTbAction And FnIsMsgTypeExist(VB.UCase(StrRtnErrMsg), VB.UCase("Process")) Then
                    If Not Me.ViewState("ScrType") = Nothing Then
                        strCurScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            strCurScrType = "Y"
                        Else
                            strCurScrType = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(strCurScrType)
                    StrErrMsg = StrErrMsg + "FnAfterTBaction('" & Trim(strCurScrType) & "');"
                ElseIf FnIsMsgTypeExist(VB.UCase(StrRtnErrMsg), VB.UCase("Validations")) Then
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Not Me.ViewState("ScrType") = Nothing Then
                        strCurScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            strCurScrType = "Y"
                        Else
                            strCurScrType = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(strCurScrType)
                    StrErrMsg = StrErrMsg + "objTB.Build('" & Trim(strCurScrType) & "');objTB.fnChangeTBBtn('" & Trim(strCurScrType) & "');"
                End If
                StrErrMsg = StrErrMsg + "</SCRIPT>"
                Me.RegisterStartupScript("ErrorMsg", StrErrMsg)
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE text plus value. This appends
    ''' to MSGVALUE whichever tag is named; the only caller here passes MSGVALUE. Because value is
    ''' assigned as InnerXml, any markup in it is parsed as XML.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim Xml As XmlDocument = New XmlDocument
            Xml.XmlResolver = Nothing
            Xml.LoadXml(XMLStr)
            Dim X As XmlElement
            X = Xml.GetElementsByTagName(TagName).Item(0)
            X.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            FnSetTagValue = Xml.InnerXml
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim Xml As XmlDocument = New XmlDocument
            Xml.XmlResolver = Nothing
            Xml.LoadXml(Str)
            Dim xn As XmlNodeList
            xn = Xml.GetElementsByTagName(TagName)
            If xn.Count > 0 Then
                FnGetTagValue = xn(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Splits on "|" and returns the part at a 1-based position. For "M1|S9|Path|RW", position 2
    ''' gives "S9" and position 5 gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim ArrHdnVal(4) As String
            ArrHdnVal = VB.Split(Value, "|")
            If ArrHdnVal.Length >= ForMenuOrScreenOrPathOrRights Then
                Return ArrHdnVal(ForMenuOrScreenOrPathOrRights - 1)
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID together with the screen id and key fields, and returns the array
    ''' from objUIFunctions unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim ArrUnAuthRtn(2) As String
            Dim strUnqId As String
            strUnqId = Session("UNQID")
            ArrUnAuthRtn = objUIFunctions.FnGetUnAuthorizedId(strUnqId, ScrId, KeyFields)
            Return ArrUnAuthRtn
        Catch
            Throw
        End Try
    End Function

End Class
