' Handles three jobs for the add page: toolbar actions that open the get-draft, history and
' unauthorised views; the "Get It" quick-navigation box; and turning an XML message string into a
' client-side message box. Toolbar handling reads the menu id, screen id, menu path and access
' rights from the pipe-delimited hidden field HdnPageQryStrVal. It then sets the evOprtnTag entry
' in the ColnEntVar name/value store. If the page is in view mode it redirects back to the add
' page; otherwise it runs the matching procedure in place. Message handling parses StrRtnErrMsg,
' whose root element is ERRMSG, to choose the button type, default focus and default event, then
' registers a startup script that calls FnDispMsg. State passes between requests through Session,
' ViewState and the hidden fields.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports THEMEPROCBS.DL_UL_PENWAIREG
Imports THEMEPROCBS.OM_UL_PENWAIREG
Imports THEMEPROCBSFRW.FRW.TTAuditTrail
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW.TTAuditTrail.DAL_AuditTrial
Imports THEMEPROCBSFRW.FRW.TTAuthorization
Imports THEMEPROCBS.OM_General
Partial Public Class UL_PENWAIREG_Add
    Inherits System.Web.UI.Page
#Region "Declaration"
#Region "Controls"
#End Region
#Region "Local Declaration"
#End Region
#Region "TBAction Local declaration"
#End Region
#End Region

    ''' <summary>
    ''' Dispatches on the trimmed ToolTxt value: G, H or U. Any other value does nothing. When
    ''' blnFrmShowMsg is True the audit entry is skipped. For each code, a screen in view mode ("V")
    ''' stores the code in Session, saves the entity and dataset values, and redirects. Otherwise
    ''' the tag is set, the matching procedure runs, and the values are saved afterwards, so changes
    ''' made by the procedure are kept.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrScrId As String
            Dim StrACR As String
            Dim StrMnuId As String
            Dim strmnupath As String
            ' Positions are 1-based in MID|SCR|MPT|ACR order; for example, "M01|S05|Home>Loans|RW"
            ' gives menu "M01", screen "S05", path "Home>Loans" and rights "RW".
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strmnupath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim() = "G" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' The requested toolbar code is stored under the screen id plus "CALLED".
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Storage and Session are written before the redirect so that the next request
                    ' can read these values.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Redirect does not end the response, so the function
                        ' returns normally after the redirect is set.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & strmnupath & "&SCRTYP=" & StrScrType, False)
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
    ''' Looks up the uppercased txtGetIt form value through FnGetItCommon, using the current screen,
    ''' user and job role. A Nothing result only puts focus back on the box. HasValues of -1 (VB
    ''' True) means a target was found.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetItText As String
            StrGetItText = Request.Form("txtGetIt").ToUpper
            Dim HtColGetItVal As New Collection
            HtColGetItVal = objUIFunctions.FnGetItCommon(StrGetItText, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            If IsNothing(HtColGetItVal) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            If HtColGetItVal("HasValues") = -1 Then


                Dim strOldHdnPageQryStrVal As String
                strOldHdnPageQryStrVal = HdnPageQryStrVal.Value
                ' The hidden field is briefly rebuilt in MID|SCR|MPT|ACR order from the lookup
                ' result, then restored at the end of the block. The page that is posted back
                ' therefore keeps its own values.
                HdnPageQryStrVal.Value = HtColGetItVal("MnuId") + "|"

                HdnPageQryStrVal.Value += HtColGetItVal("ScreenId") + "|"
                HdnPageQryStrVal.Value += HtColGetItVal("MenuPath") + "|"
                HdnPageQryStrVal.Value += HtColGetItVal("AccessRights")

                ' Stores acronym, screen type, mode and key fields for the target screen, joined
                ' by StrSeperator, under its screen id plus "CALLED". The mode is also stored as
                ' its parent toolbar action.
                Session(HtColGetItVal("ScreenId") & "CALLED") = HtColGetItVal("ScrAcronym") + StrSeperator
                Session(HtColGetItVal("ScreenId") & "CALLED") += HtColGetItVal("ScrType") + StrSeperator
                Session(HtColGetItVal("ScreenId") & "CALLED") += HtColGetItVal("Mode") + StrSeperator
                Session(HtColGetItVal("ScreenId") & "CALLED") += HtColGetItVal("KeyFields")
                Session(HtColGetItVal("ScreenId") & "PrntTlBarAXN") = HtColGetItVal("Mode")

                ' When SplitLength is above 1, EV and N screen types register PageType as a script
                ' to open a new window; EV also sets evScrType. Every other case redirects to
                ' PageType.
                If HtColGetItVal("SplitLength") > 1 Then
                    If UCase(HtColGetItVal("ScrType")) = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", HtColGetItVal("PageType"))
                    ElseIf UCase(HtColGetItVal("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", HtColGetItVal("PageType"))
                    Else
                        Response.Redirect(HtColGetItVal("PageType"), False)
                    End If
                Else
                    Response.Redirect(HtColGetItVal("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strOldHdnPageQryStrVal
            End If
        Catch
            Throw
        End Try
    End Function
#Region "Collection Related One"
    ''' <summary>
    ''' Each entry of ColnEntVar is a Collection keyed by "NAME" and "INNERTEXT". Every entry whose
    ''' name matches is updated, not just the first. INNERTEXT is removed and added again because a
    ''' keyed Collection item cannot be replaced in place. With Append, "AB" plus "C" gives "ABC".
    ''' There is no Nothing check here, so ColnEntVar must already be populated.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            For i = 0 To UBound(ColnEntVar, 1)
                If ColnEntVar(i)("NAME") = ItemName Then
                    Dim strVal As Object = ColnEntVar(i)("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(i).Add(strVal + ItemValue, "INNERTEXT")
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
    ''' Returns INNERTEXT of the first entry whose name matches. Returns "" when ColnEntVar is
    ''' Nothing or no name matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Dim i As Integer
                Dim intUBound As Integer
                intUBound = UBound(ColnEntVar, 1)
                For i = 0 To intUBound
                    If ColnEntVar(i)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Tag Related Two"
    ''' <summary>
    ''' Counts the direct children of the ERRMSG root whose name is MsgType. Returns False
    ''' implicitly when the count is zero. Callers uppercase both the XML and the type, so the match
    ''' ignores case. A document without an ERRMSG root causes a null-reference exception, which is
    ''' rethrown.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim xDoc As New XmlDocument
            Dim intNodeCnt As Integer
            Dim xnode As XmlNode
            xDoc.LoadXml(StrXML)
            xnode = xDoc.SelectSingleNode("ERRMSG")
            intNodeCnt = xnode.SelectNodes(MsgType).Count
            If intNodeCnt > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. If any
    ''' of these elements is missing, the call throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xNode As XmlElement
            xNode = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = xNode("BTNTYPE").InnerText
            StrDefFocus = xNode("DEFFOCUS").InnerText
            StrDefEvent = xNode("DEFEVENT").InnerText
            xNode = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' An explicit MSGBOXSET element in the message overrides any default chosen from Action. C, A
    ''' or E with BRExceptions append resource P038 to MSGVALUE and ask yes/no, defaulting to "no".
    ''' CN on a page with a child page asks yes/no with P039 as the child text. An action outside
    ''' these lists leaves the three settings as Nothing, which become empty strings in the script.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim xDoc As New XmlDocument
            Dim xNode As XmlNode
            xDoc.LoadXml(StrRtnErrMsg)
            xNode = xDoc.SelectSingleNode("ERRMSG")
            Dim BtnType, DefFocus, DefEvent As String
            Dim StrChildMsg As String
            Dim msgScrType As String
            If xNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(xDoc, BtnType, DefFocus, DefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        BtnType = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then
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
                        If blnHasChildPage = True Then
                            StrChildMsg = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' For E with an empty MSGVALUE, no box is shown: the data is reloaded and the function
            ' returns before any script is registered or ViewState is updated.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            Dim StrScript As String
            ' The message XML is encoded for use inside a single-quoted JavaScript literal; the
            ' other arguments are inserted as they are.
            StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & BtnType & "', 'Alert',true,'" & DefFocus & "','" & DefEvent & "','" & StrChildMsg & "');"
            ' Process is checked before Validations, so a message containing both only runs
            ' FnAfterTBaction. Both branches take the screen type from ViewState, or use "Y"/"N"
            ' according to whether a child page exists.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                If ViewState("ScrType") <> Nothing Then
                    msgScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        msgScrType = "Y"
                    Else
                        msgScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(msgScrType)
                StrScript = StrScript & "FnAfterTBaction('" & Trim(msgScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                ' For validation messages, the previous toolbar action is restored and the toolbar
                ' is rebuilt for that screen type.
                ToolTxt.Value = ViewState("PreTBAction")
                If ViewState("ScrType") <> Nothing Then
                    msgScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        msgScrType = "Y"
                    Else
                        msgScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(msgScrType)
                StrScript = StrScript & "objTB.Build('" & Trim(msgScrType) & "');objTB.fnChangeTBBtn('" & Trim(msgScrType) & "');"
            End If
            StrScript = StrScript & "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrScript)
            ' Keeps the shown message in ViewState for later postbacks.
            ViewState.Add("StrRtnErrMsg", StrRtnErrMsg)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first element with the name TagName to the current MSGVALUE content followed by
    ''' value. For example, "Saved." plus "Continue?" gives "Saved.Continue?". The value is set as
    ''' InnerXml, so any markup in it is parsed. Returns the whole document as a string.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim objXmldoc As New XmlDocument
            Dim objXmlElement As XmlElement
            objXmldoc.LoadXml(XMLStr)
            objXmlElement = objXmldoc.GetElementsByTagName(TagName).Item(0)
            objXmlElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            FnSetTagValue = objXmldoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner XML of the first matching element at any depth, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XmlDoc As New XmlDocument
            Dim NdList As XmlNodeList
            XmlDoc.LoadXml(Str)
            NdList = XmlDoc.GetElementsByTagName(TagName)
            If NdList.Count > 0 Then
                FnGetTagValue = NdList.Item(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Index is 1-based and must be 1 or more. Only the upper bound is checked: "A|B|C" with index
    ''' 4 returns "". An empty Value splits to one empty element, so index 1 also returns "". The
    ''' four-slot array is replaced by the result of Split.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String

        Try
            Dim StrTemp(4) As String

            StrTemp = Split(Value, "|")

            If StrTemp.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrTemp(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try

    End Function
#End Region
    ''' <summary>
    ''' Returns the array produced by objUIFunctions for the session's UNQID, screen and key fields;
    ''' the preallocated array is discarded.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim AuthKeyFields(2) As String
            Dim UnqId As String = Session("UNQID")
            AuthKeyFields = objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
            Return AuthKeyFields

        Catch
            Throw
        End Try
    End Function

End Class
