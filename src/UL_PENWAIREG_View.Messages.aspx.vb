' Handles the toolbar actions, the jump from a typed lookup id, and the building of message boxes
' for a page. It works over two shared stores: the hidden field HdnPageQryStrVal, which holds menu
' id, screen id, menu path and access rights separated by pipes, and ColnEntVar, an array of
' collections that each carry a NAME and an INNERTEXT item. FnGHUToolBarAction reads the toolbar
' code from ToolTxt, writes an audit entry and sets the "evOprtnTag" entry. It then either
' redirects to the add page or runs the matching procedure in place. FnShowMsgPage parses the XML
' message in StrRtnErrMsg, picks the buttons and defaults, and registers a startup script that
' shows the message and may rebuild the toolbar.
Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW.TTAuditTrail

Partial Public Class UL_PENWAIREG_View
    Inherits System.Web.UI.Page
    '*** Dedclaring Collections and Streams
    '***** Frame work functions for ToolBar Operations
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object

        ' The branch is chosen by the trimmed value of ToolTxt, not by the Action argument; any
        ' code other than G, H or U falls through with no effect.
        Try
            Dim StrAcr, StrAccRgts, StrMid, StrScr, StrPath As String
            ' The hidden value splits into four fields by position: 1 is the menu id, 2 the screen
            ' id, 3 the path and 4 the access rights; a position beyond the string gives "".
            StrMid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case ToolTxt.Value.Trim
                Case "G"
                    ' Passing blnFrmShowMsg as True skips the audit insert, so that call records
                    ' no "GetDraft" audit row.
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' When the entity is in view mode ("V"), the code is stored in session under
                    ' screen id + "CALLED", the tag is switched, the entity and dataset fields are
                    ' saved, and the add page is opened with the same query parts. Otherwise the
                    ' draft is fetched in place on this page. In both paths the tag changes before
                    ' AsgnEntColintoStorage, so the saved state carries the new tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Passing False as the second argument ends the response without
                            ' aborting the thread, so the page finishes running after the redirect
                            ' is set; child pages also get CHILD=YES.
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' History follows the same pattern as G, with "H" as the tag and
                ' ProcGetHistoryAction as the in-place action.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Unauthorised records follow the same pattern, with "U" as the tag and
                ' ProcGetUnauthorised as the in-place action.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + StrAcr + "&MID=" + StrMid + "&SCR=" + StrScr + "&MPT=" + StrPath + "&SCRTYP=" + StrScrType, False)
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
    '****** To sToolbar click operations

    Private Function FnGetIt()
        Try
            ' The typed lookup id is upper-cased and then resolved with the current screen id,
            ' user and job role.
            Dim strlookupId As String = Request.Form("txtGetIt").ToUpper

            Dim Collobjects As New Collection
            Collobjects = objUIFunctions.FnGetItCommon(strlookupId, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' A Nothing result means there is nothing to open, so focus goes back to the lookup
            ' box and no navigation happens.
            If IsNothing(Collobjects) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the numeric value of True in VB, so this branch runs when the lookup found a
            ' target screen.
            If Collobjects("HasValues") = -1 Then
                'Added ASP.NET 2.0 Menu Code
                Dim PageQryString As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = Collobjects("MnuId") + "|"
                'Added ASP.NET 2.0 Menu Code
                HdnPageQryStrVal.Value += Collobjects("ScreenId") + "|"
                HdnPageQryStrVal.Value += Collobjects("MenuPath") + "|"
                HdnPageQryStrVal.Value += Collobjects("AccessRights")
                ' The "<ScreenId>CALLED" session entry is built as four parts joined by
                ' StrSeperator: acronym, screen type, mode and key fields.
                Session.Item(Collobjects("ScreenId") & "CALLED") = Collobjects("ScrAcronym") + StrSeperator
                Session.Item(Collobjects("ScreenId") & "CALLED") += Collobjects("ScrType") + StrSeperator
                Session.Item(Collobjects("ScreenId") & "CALLED") += Collobjects("Mode") + StrSeperator
                Session.Item(Collobjects("ScreenId") & "CALLED") += Collobjects("KeyFields")
                Session.Item(Collobjects("ScreenId") & "PrntTlBarAXN") = Collobjects("Mode")
                ' With a SplitLength above 1, screen types EV and N register a script to open
                ' PageType in a new window (EV also sets evScrType). Every other type, and every
                ' result with a SplitLength of 1 or less, redirects the current page.
                If Collobjects("SplitLength") > 1 Then
                    Select Case UCase(Collobjects("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", Collobjects("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", Collobjects("PageType"))
                        Case Else
                            Response.Redirect(Collobjects("PageType"), False)
                    End Select
                Else
                    Response.Redirect(Collobjects("PageType"), False)
                End If
                HdnPageQryStrVal.Value = PageQryString
            End If
        Catch
            Throw
        End Try
    End Function
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' Every element whose NAME matches is updated, not only the first. INNERTEXT is removed
        ' and added back because a Collection item cannot be reassigned by key; the re-added item
        ' moves to the end, which does not affect lookups by key.
        Dim intLoop As Integer
        Dim Max As Integer
        Dim strvalue As Object
        Try
            Max = UBound(ColnEntVar)
            For intLoop = 0 To Max
                If ColnEntVar(intLoop)("NAME") = ItemName Then
                    strvalue = ColnEntVar(intLoop)("INNERTEXT")
                    ColnEntVar(intLoop).Remove("INNERTEXT")
                    ' With Append, the new text follows the old: "AB" with ItemValue "C" becomes
                    ' "ABC".
                    If Append Then
                        ColnEntVar(intLoop).Add(strvalue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intLoop).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim intLoop As Integer
        Dim Max As Integer
        Try
            ' Gives the INNERTEXT of the first element whose NAME matches, or "" when ColnEntVar
            ' is Nothing or no element matches.
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Max = UBound(ColnEntVar)
                For intLoop = 0 To Max
                    If ColnEntVar(intLoop)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intLoop)("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If

        Catch
            Throw
        End Try
    End Function
    '*** Following function is used to notify that the apppropriate message type exist in the errormessge xml
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        ' Counts the direct children of the root ERRMSG that are named MsgType. Callers upper-case
        ' both the XML and the name, which makes the match case-insensitive. The result stays
        ' False when the count is zero.
        Dim XElmtNodeList As XmlNode
        Dim mLenght As Integer
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrXML)
            XElmtNodeList = XDoc.SelectSingleNode("ERRMSG")
            mLenght = XElmtNodeList.SelectNodes(MsgType).Count
            If mLenght > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function
    '*** Following function is used to get the messagebox settings
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XElmtNodeList As XmlElement
            ' Reads BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the three ByRef
            ' strings given by the caller.
            XElmtNodeList = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = XElmtNodeList("BTNTYPE").InnerText
            StrDefFocus = XElmtNodeList("DEFFOCUS").InnerText
            StrDefEvent = XElmtNodeList("DEFEVENT").InnerText
            XElmtNodeList = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrRtnMsg, StrMsgButtonType, StrDefButtonName, StrDefButtonEvent, StrInformation As String
            Dim XElmtNode As XmlNode
            Dim StrToolXml, StrScrType As String
            Dim blnMsgTypeFlg As Boolean
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            XElmtNode = XDoc.SelectSingleNode("ERRMSG")
            ' An explicit MSGBOXSET in the message takes priority over the defaults chosen by
            ' action code below.
            If XElmtNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrMsgButtonType, StrDefButtonName, StrDefButtonEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        'NO ACTION REQUIRED FOR THESE OPERATIONS
                        StrMsgButtonType = "ok"
                        StrDefButtonName = "ok"
                        StrDefButtonEvent = "ok"
                    ' For C, A and E, a BRExceptions node turns the message into a confirmation:
                    ' resource text is appended to MSGVALUE and a yes/no box is shown with yes
                    ' focused and no as the default event. Without that node, a plain ok box is
                    ' shown.
                    Case "C", "A", "E"
                        'ConfirMation Messages
                        blnMsgTypeFlg = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If blnMsgTypeFlg Then
                            '***** Function to append any other message to the existing FnMsgBoxSettings message
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrMsgButtonType = "yesno"
                            StrDefButtonName = "yes"
                            StrDefButtonEvent = "no"
                        Else
                            StrMsgButtonType = "ok"
                            StrDefButtonName = "ok"
                            StrDefButtonEvent = "ok"
                        End If
                    ' CN asks yes/no, with resource text passed as extra information, only when
                    ' the page has a child page. Action codes not listed anywhere leave the button
                    ' strings Nothing, which join into the script as empty text.
                    Case "CN"
                        If blnHasChildPage Then
                            StrInformation = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrMsgButtonType = "yesno"
                            StrDefButtonName = "yes"
                            StrDefButtonEvent = "yes"
                        Else
                            StrMsgButtonType = "ok"
                            StrDefButtonName = "ok"
                            StrDefButtonEvent = "ok"
                        End If
                End Select
            End If
            ' An E action with an empty MSGVALUE shows no message; FnRetriveFromDs is called
            ' instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                StrToolXml = "<SCRIPT language='javascript'>FnDispMsg('\" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrMsgButtonType + "', 'Alert',true,'" + StrDefButtonName + "','" + StrDefButtonEvent + "','" + StrInformation + "');"
                ' After a toolbar action, a Process node makes the script call FnAfterTBaction.
                ' Otherwise a Validations node restores ToolTxt to the previous toolbar action
                ' from ViewState and rebuilds the toolbar. Both paths use the screen type from
                ' ViewState if it is set, else "Y" with a child page, else "N".
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    If Me.ViewState.Item("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState.Item("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)

                    StrToolXml &= "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ToolTxt.Value = Me.ViewState.Item("PreTBAction")
                    If Me.ViewState.Item("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState.Item("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrToolXml &= "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                StrToolXml &= "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrToolXml)
                ' The message is kept in ViewState so that later postbacks can read it.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    '*** Used to Set the tagvales in the returnErrormessage string.
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        ' Replaces the inner XML of the first TagName element with the current MSGVALUE content
        ' followed by value. The caller here passes MSGVALUE, so this appends: "Saved." plus "
        ' Continue?" becomes "Saved. Continue?".
        Try

            Dim XDoc As New XmlDocument
            XDoc.LoadXml(XMLStr)
            'Fetching the Relavent Node
            Dim TempElmt As XmlElement
            TempElmt = XDoc.GetElementsByTagName(TagName).Item(0)
            TempElmt.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    '*** Following function is used to Retrive the tag values from the xml passed as string
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        ' Searches the whole document and returns the inner XML of the first element with that
        ' name, or "" when no element has it.
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(Str)
            'Fetching the Relavent Node
            Dim TempNdLst As XmlNodeList
            TempNdLst = XDoc.GetElementsByTagName(TagName)
            If TempNdLst.Count > 0 Then
                Return TempNdLst(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    '***** Function used to return the hidden values of the pages
    'Arguments Passes:
    '                 Value - Full string from the form
    '                 ForMenuOrScreenOrPathOrRights - 1 for Mnu
    '                                                 2 for Screen
    '                                                 3 for Path
    'Remarks : Here Pipe symbol is used to Decide  the Menu, Screem And the Path
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        ' The position is 1-based. For "M1|S1|P1|R1", position 3 gives "P1", and position 5 gives
        ' "" because the split yields only 4 parts; the array size declared here is replaced by
        ' the result of Split.
        Try
            Dim StrArrPageHdnVal(4) As String
            StrArrPageHdnVal = Split(Value, "|")
            If StrArrPageHdnVal.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrArrPageHdnVal(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    '***** Function to get the Unauthoriszed ID
    'ARGUMENTS PASSED: UnqId Screen Id and Key Fields
    'Function Returns: arrKeyFields Containing Alpha key,Numeric Key and Complete Key
    'REMARKS : When one of the frame work function in InsertUnauthrecord Returns -1 then
    '          this function is called
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        ' The session's unique id is added to the screen id and key fields, and the array from
        ' objUIFunctions is returned as it comes.
        Try
            Dim UnqId, arrKeyFields(2) As String
            UnqId = Session("UNQID")
            arrKeyFields = objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
            Return arrKeyFields
        Catch
            Throw
        End Try
    End Function
End Class
