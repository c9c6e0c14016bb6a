Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Xml.XPath
Imports System.XML.XmlNode
Imports System.Web.UI.HtmlControls

Partial Public Class UL_SARPERREG_Add

    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs the toolbar action whose code is in ToolTxt: "G", "H" or "U", and does nothing for any
    ''' other value. Screen id, key fields, mode and access rights are taken from positions 1 to 4
    ''' of the pipe-separated HdnPageQryStrVal. When blnFrmShowMsg is True the audit insert is
    ''' skipped. From view mode ("V") the page reloads itself through a redirect; from any other
    ''' mode the matching action runs in place.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim ScrId, KeyFields, Mode As String
            ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            KeyFields = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Mode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim AccRights As String
            AccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    ' The audit entry is stamped with today's date formatted by
                    ' Global_asax.DateFormat, and its last argument names the action.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the new operation tag is saved, and the entity and dataset fields
                ' are stored before redirecting, so the reloaded page starts with the new tag.
                ' Session.Add on an existing key replaces its value, so repeated clicks overwrite
                ' the KeyFields & "CALLED" entry.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(KeyFields & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' The query string rebuilds the current page's parameters. Passing False
                        ' to Redirect means the request is not aborted, so code after this line
                        ' still runs.
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    ' Outside view mode the tag is switched first, then the draft is fetched, and
                    ' only then is the state stored. Storing before the fetch would save the old
                    ' data.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                ' Same flow as the "G" branch, but it records "H" and runs the history procedure.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(KeyFields & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                ' Same flow as the "G" branch, but it records "U" and runs the unauthorised-record
                ' procedure.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(KeyFields & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AccRights & "&MID=" & ScrId & "&SCR=" & KeyFields & "&MPT=" & Mode & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
            Exit Function
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Jumps to another screen from the code typed into txtGetIt. The value is uppercased and
    ''' resolved by FnGetItCommon against the current screen id, user and job role. A Nothing result
    ''' means the lookup failed and only puts focus back in the text box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            'Code To get the Text data from Text box
            Dim StrGteItVal As String
            StrGteItVal = Request.Form("txtGetIt").ToUpper()
            Dim colGetIt As New Collection
            'Code to validate the value entered
            colGetIt = objUIFunctions.FnGetItCommon(StrGteItVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(colGetIt) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' -1 is the integer value of True, so this tests whether the lookup returned a
                ' target.
                If colGetIt("HasValues") = -1 Then
                    Dim StrHdnPageVal As String
                    ' The current hidden value is saved so it can be restored at the end. The
                    ' target's menu, screen, path and rights are written in the same order
                    ' FnRetPageHdnVal reads them. For example, "M1", "S2", "P", "R" becomes
                    ' "M1|S2|P|R".
                    StrHdnPageVal = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = colGetIt("MnuId") + "|"
                    HdnPageQryStrVal.Value += colGetIt("ScreenId") + "|"
                    HdnPageQryStrVal.Value += colGetIt("MenuPath") + "|"
                    HdnPageQryStrVal.Value += colGetIt("AccessRights")
                    ' The target screen's "CALLED" session entry holds acronym, type, mode and key
                    ' fields joined by StrSeperator. FnGHUToolBarAction writes the same KeyFields
                    ' & "CALLED" key.
                    Session.Item(colGetIt("ScreenId") & "CALLED") = colGetIt("ScrAcronym") + StrSeperator
                    Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("ScrType") + StrSeperator
                    Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("Mode") + StrSeperator
                    Session.Item(colGetIt("ScreenId") & "CALLED") += colGetIt("KeyFields")
                    Session.Item(colGetIt("ScreenId") & "PrntTlBarAXN") = colGetIt("Mode")

                    'will be used by add screens in get it. so that current page will not close
                    If colGetIt("SplitLength") > 1 Then
                        If UCase(colGetIt("ScrType")) = "EV" Then
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", colGetIt("PageType"))
                        ElseIf UCase(colGetIt("ScrType")) = "N" Then
                            RegisterStartupScript("OpenNewWindow", colGetIt("PageType"))
                        Else
                            Response.Redirect(colGetIt("PageType"), False)
                        End If
                    Else
                        Response.Redirect(colGetIt("PageType"), False)
                    End If
                    ' The original hidden value is put back so this page's own state is unchanged.
                    ' Redirect(…, False) lets execution reach this line.
                    HdnPageQryStrVal.Value = StrHdnPageVal
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ' Procedure to set values to hidden fields
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' ColnEntVar is an array of Collections, each keyed "NAME" and "INNERTEXT". Every entry
        ' whose NAME matches is updated, not just the first. If nothing matches, nothing changes.
        Try
            Dim Icount As Integer
            Dim UpperBound As Integer
            UpperBound = UBound(ColnEntVar)
            Dim CurValue As Object
            For Icount = 0 To UpperBound
                If ColnEntVar(Icount).Item("NAME") = ItemName Then
                    CurValue = ColnEntVar(Icount).Item("INNERTEXT")
                    ' A Collection item cannot be reassigned, so the old value is removed and a
                    ' new one added under the same key. With Append, "AB" followed by "C" gives
                    ' "ABC".
                    ColnEntVar(Icount).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(Icount).Add(CurValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(Icount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
            Exit Function
        Catch
            Throw
        End Try

    End Function
    ' Procedure to Return the Value of various Items which are to be hidden
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        ' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when nothing
        ' matches or when ColnEntVar is Nothing.
        Try
            FnRtnColValue = ""
            If IsNothing(ColnEntVar) = False Then
                Dim ColCnt As Integer
                Dim UpperBound As Integer
                UpperBound = UBound(ColnEntVar)
                For ColCnt = 0 To UpperBound
                    If ColnEntVar(ColCnt).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(ColCnt).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Counts the direct children of the root ERRMSG element named MsgType. XPath names are
    ''' case-sensitive, which is why callers uppercase both the XML and the type. When the count is
    ''' zero the function falls through and returns False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            Dim ErrNode, BrEceptNode, VldtnNode, Process As XmlNode
            XDoc.LoadXml(StrXML)
            ErrNode = XDoc.SelectSingleNode("ERRMSG")
            Dim NodeCnt As Integer
            ' Code to Check the Exceptions
            NodeCnt = ErrNode.SelectNodes(MsgType).Count
            If NodeCnt > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts under ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. FnShowMsgPage calls it only after confirming MSGBOXSET exists.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim ChildNode As XmlNode
            ' GET THE ROOT NODE <ERRMSG>
            ChildNode = XDoc.SelectSingleNode("ERRMSG")
            ChildNode = ChildNode.Item("MSGBOXSET")
            StrBtnType = ChildNode.Item("BTNTYPE").InnerText
            StrDefFocus = ChildNode.Item("DEFFOCUS").InnerText
            StrDefEvent = ChildNode.Item("DEFEVENT").InnerText
            ChildNode = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Turns the XML in StrRtnErrMsg into a client-side message box. Buttons, focus and default
    ''' event come from MSGBOXSET when present, and otherwise from Action. Extra script can be
    ''' appended to continue the toolbar flow or rebuild the toolbar. The message is kept in
    ''' ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrChildMsg As String
            Dim DivStyle As String
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            Dim ErrNode, ChildNode As XmlNode
            Dim DefEvent As String
            Dim DefFocus As String
            Dim BtnStr As String
            ErrNode = XDoc.SelectSingleNode("ERRMSG")
            Dim NodeCnt As Integer
            'Code to set the Buttons Properites dynamically
            NodeCnt = ErrNode.SelectNodes("MSGBOXSET").Count
            If NodeCnt > 0 Then
                FnMsgBoxSettings(XDoc, BtnStr, DefFocus, DefEvent)
            Else
                'Set the properties according to Action
                'Generally Follow the following Formtat for Setting
                'Operations which doesn't change to other function are given in Two Line Calls
                'Operations which may redirect to other funciton for eg : ES will called after Finalize completed are given in Single Line Call
                Select Case Action
                    ' Informational actions get a single OK button. Action codes not listed in any
                    ' Case leave the three settings empty.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        BtnStr = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"

                    Case "C", "A", "E"
                        ' The Boolean result becomes -1 or 0 in the Integer NodeCnt. Comparing it
                        ' with True, which converts to -1, restores the test.
                        NodeCnt = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If NodeCnt = True Then
                            ' When business-rule exceptions exist, resource P038 text is appended
                            ' to MSGVALUE. A yes/no box is shown with focus on yes but "no" as the
                            ' default event.
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            BtnStr = "yesno"
                            DefFocus = "yes"
                            DefEvent = "no"
                        Else
                            BtnStr = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                    Case "CN"
                        ' Only a page with a child page gets the yes/no prompt, carrying resource
                        ' P039 as the child message.
                        If blnHasChildPage Then
                            StrChildMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            BtnStr = "yesno"
                            DefFocus = "yes"
                            DefEvent = "yes"
                        Else
                            BtnStr = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If

                End Select
            End If

            ' For "E" with an empty MSGVALUE, no box is shown and data is reloaded instead. An "E"
            ' that had P038 text appended above no longer counts as empty.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()

            Else
                'Build the XML String to call the function
                Dim XMLValue As String
                ' The message is escaped with JavaScriptStringEncode because it is placed inside a
                ' single-quoted JavaScript literal.
                XMLValue = "<SCRIPT language='javascript'>FnDispMsg('\" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & _
                                     "','','','" & BtnStr & "', '" & "Alert" & "',true,'" & DefFocus & _
                                     "','" & DefEvent & "','" & StrChildMsg & "');"
                ' After a toolbar action with "Process" messages, FnAfterTBaction gets the screen
                ' type. That type comes from ViewState, or else from whether a child page exists
                ' ("Y" or "N").
                If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    Dim ScrTypeVal As String
                    If Me.ViewState("ScrType") <> Nothing Then
                        ScrTypeVal = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            ScrTypeVal = "Y"
                        Else
                            ScrTypeVal = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrTypeVal)
                    XMLValue = XMLValue & "FnAfterTBaction('" & Trim(ScrTypeVal) & "');"
                Else
                    ' On validation messages, ToolTxt is reset to the previous toolbar action. The
                    ' toolbar is rebuilt and its buttons refreshed for the same screen type.
                    NodeCnt = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations"))
                    If NodeCnt = True Then
                        ToolTxt.Value = Me.ViewState("PreTBAction")
                        'code to Enable Button as it may be disabled durring validations , so that focus will not be set to appropriate control
                        Dim ScrTypeVal As String
                        If Me.ViewState("ScrType") <> Nothing Then
                            ScrTypeVal = ViewState("ScrType")
                        Else
                            If blnHasChildPage Then
                                ScrTypeVal = "Y"
                            Else
                                ScrTypeVal = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(ScrTypeVal)
                        XMLValue = XMLValue & "objTB.Build('" & Trim(ScrTypeVal) & "');objTB.fnChangeTBBtn('" & Trim(ScrTypeVal) & "');"
                    End If
                End If
                XMLValue = XMLValue + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", XMLValue)
                ' Saved so a later postback can read the message just displayed.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE content followed
    ''' by value. The result is set as InnerXml, so markup in value is parsed rather than escaped.
    ''' The whole document is returned as a string.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XmlDoc As New XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(XMLStr)
            Dim TagElement As XmlElement
            TagElement = XmlDoc.GetElementsByTagName(TagName).Item(0)

            TagElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XmlDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Searches the whole document, not only direct children. It returns the inner XML of the first
    ''' match, or "" when the tag is absent.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XmlDoc As New XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(Str)
            Dim TagNodes As XmlNodeList
            TagNodes = XmlDoc.GetElementsByTagName(TagName)
            If TagNodes.Count > 0 Then
                Return TagNodes(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ForMenuOrScreenOrPathOrRights is a 1-based position in the pipe-split string. With
    ''' "M1|S2|P|R", position 2 gives "S2" and position 5 gives "". An empty Value splits into one
    ''' empty element, so position 1 gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim strPageVal() As String = New String(4) {}
        Try
            strPageVal = Split(Value, "|")
            If strPageVal.Length >= ForMenuOrScreenOrPathOrRights Then Return strPageVal(ForMenuOrScreenOrPathOrRights - 1)
            Return ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields to FnGetUnAuthorizedId and
    ''' returns its array unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim Arr(2) As String
            Dim strUnqId As String
            strUnqId = Session("UNQID")
            Arr = objUIFunctions.FnGetUnAuthorizedId(strUnqId, ScrId, KeyFields)
            Return Arr
        Catch
            Throw
        End Try
    End Function

End Class
