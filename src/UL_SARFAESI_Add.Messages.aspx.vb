' Handles the page's toolbar actions, its "Get It" screen jump and the display of XML-packaged
' messages. FnGHUToolBarAction and FnGetIt read the menu id, screen id, menu path and access
' rights from the pipe-delimited hidden field HdnPageQryStrVal through FnRetPageHdnVal. The
' toolbar action switches the "evOprtnTag" entry in ColnEntVar through FnChangeColValues and
' FnRtnColValue, then saves page state and either redirects or fetches data in place.
' FnShowMsgPage parses StrRtnErrMsg, an ERRMSG-rooted XML string, picks button type, default focus
' and default event, and registers a script calling the client-side FnDispMsg.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.DateTime
Imports System.Web.Mail
Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page
    'Declaration for Audit Trail
    'Declaration For Audit Trail

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Positions 1 to 4 follow the order FnGetIt writes into the hidden field: MnuId,
            ' ScreenId, MenuPath, AccessRights.
            Dim StrMid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                ' The audit row is written only when the call does not come from the message
                ' display, so a repeated action is not audited twice.
                If Not (blnFrmShowMsg) Then

                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                End If
                ' In view mode ("V") the action is handed to the add page by redirect, with the
                ' chosen letter left in Session under screen id + "CALLED". In any other mode the
                ' draft is fetched in place.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScr & "CALLED", "G")
                    ' The tag is changed before AsgnEntColintoStorage and AsgnDsfldsintoSession
                    ' run, so the saved state already carries the new operation.
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Redirect with False does not end the response, so the statements after
                        ' the If still run. "&CHILD=YES" is added only for a child page.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "H" Then
                ' Same flow as the "G" branch, for history: audit, then redirect from view mode or
                ' ProcGetHistoryAction in place.
                If Not (blnFrmShowMsg) Then

                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")

                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScr & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "U" Then
                ' Same flow again, for unauthorised records, ending in ProcGetUnauthorised.
                If Not (blnFrmShowMsg) Then

                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScr & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")  ' Sets the Column Entity's Evop Operation type to 
                    AsgnEntColintoStorage() 'Assigns the Dynamic EntityColln. object Value to SESSION 
                    AsgnDsfldsintoSession() 'Saves all the dsflds into a session variable for 'Back' option
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMid & "&SCR=" & StrScr & "&MPT=" & StrMPName & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            End If

        Catch
            ' Exceptions are rethrown unchanged. No handler in this file changes or logs them.
            Throw
        End Try
    End Function
    Private Function FnGetIt()
        Try
            ' The typed acronym is upper-cased before the lookup.
            Dim StrAcr As String = Request.Form("txtGetIt").ToUpper

            Dim colnGetItInfo As New Collection
            colnGetItInfo = objUIFunctions.FnGetItCommon(StrAcr, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' Nothing means the lookup gave no target. Focus goes back to the input box and
            ' BtnTriggered is left unset.
            If IsNothing(colnGetItInfo) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
            End If
            ' The jump proceeds only when HasValues equals -1, the integer form of True in VB.
            If colnGetItInfo.Item("HasValues") = -1 Then
                Dim StrMnu As String
                ' The current hidden value is saved so it can be restored at the end after being
                ' overwritten with the target screen's four values.
                StrMnu = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = colnGetItInfo.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += colnGetItInfo.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += colnGetItInfo.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += colnGetItInfo.Item("AccessRights")

                ' The target screen's "CALLED" entry is built as acronym, screen type, mode and
                ' key fields joined by StrSeperator. For example, "ABC", "EV", "V", "K1" gives
                ' "ABC" sep "EV" sep "V" sep "K1". FnGHUToolBarAction stores only a single letter
                ' under the same key pattern.
                Session(colnGetItInfo.Item("ScreenId") & "CALLED") = colnGetItInfo.Item("ScrAcronym") + StrSeperator

                Session(colnGetItInfo.Item("ScreenId") & "CALLED") += colnGetItInfo.Item("ScrType") + StrSeperator
                Session(colnGetItInfo.Item("ScreenId") & "CALLED") += colnGetItInfo.Item("Mode") + StrSeperator
                Session(colnGetItInfo.Item("ScreenId") & "CALLED") += colnGetItInfo.Item("KeyFields")

                Session(colnGetItInfo.Item("ScreenId") & "PrntTlBarAXN") = colnGetItInfo.Item("Mode")
                ' With SplitLength above 1, types "EV" and "N" register PageType as a startup
                ' script that opens a new window, and only "EV" sets Session("evScrType"). Any
                ' other type redirects, as does SplitLength of 1 or less.
                If colnGetItInfo.Item("SplitLength") > 1 Then
                    Select Case UCase(colnGetItInfo.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", colnGetItInfo.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", colnGetItInfo.Item("PageType"))
                        Case Else
                            Response.Redirect(colnGetItInfo.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(colnGetItInfo.Item("PageType"), False)
                End If
                ' The restore runs even after a redirect, because Redirect was called with False.
                HdnPageQryStrVal.Value = StrMnu
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A Collection item cannot be changed in place, so "INNERTEXT" is removed and added again.
    ''' Every entry whose NAME matches is updated, not just the first.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim intRowCtr As Integer
            For intRowCtr = 0 To UBound(ColnEntVar)
                If ColnEntVar(intRowCtr).Item("NAME") = ItemName Then
                    Dim Buffer
                    Buffer = ColnEntVar(intRowCtr).Item("INNERTEXT")
                    ColnEntVar(intRowCtr).Remove("INNERTEXT")
                    If Append Then
                        ' With Append, the new text follows the old: "AB" plus "C" gives "ABC".
                        ColnEntVar(intRowCtr).Add(Buffer + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intRowCtr).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when ColnEntVar is Nothing or no entry matches. Otherwise it returns the first
    ''' match's INNERTEXT.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not (IsNothing(ColnEntVar)) Then
                Dim intCtr As Integer
                For intCtr = 0 To UBound(ColnEntVar)
                    If ColnEntVar(intCtr).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intCtr).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Counts the direct children of the root ERRMSG named MsgType. Callers upper-case both the XML
    ''' and the name, so element case does not matter. The result stays False when the count is
    ''' zero, and a document without ERRMSG raises an exception that is rethrown.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim xmldoc As New XmlDocument
            ' With a null resolver, LoadXml does not fetch external resources such as DTDs.
            xmldoc.XmlResolver = Nothing
            Dim xmlnode As XmlNode
            Dim intCtr As Integer
            xmldoc.LoadXml(StrXML)
            xmlnode = xmldoc.SelectSingleNode("ERRMSG")
            intCtr = xmlnode.SelectNodes(MsgType).Count
            If intCtr > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fills the three ByRef strings from ERRMSG/MSGBOXSET/BTNTYPE, DEFFOCUS and DEFEVENT. A
    ''' missing child element makes the call throw.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XEle As XmlElement = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XEle.Item("BTNTYPE").InnerText
            StrDefFocus = XEle.Item("DEFFOCUS").InnerText
            StrDefEvent = XEle.Item("DEFEVENT").InnerText
            XEle = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim xmldoc As New XmlDocument
            xmldoc.XmlResolver = Nothing
            xmldoc.LoadXml(StrRtnErrMsg)
            Dim xmlnode As XmlNode = xmldoc.SelectSingleNode("ERRMSG")
            Dim StrCall As String
            Dim strcntrl As String
            Dim StrDefEvent, StrDefFocus As String
            Dim StrBtnType As String
            Dim StrChildMsg As String
            ' Settings carried inside the message take priority over the per-action defaults
            ' below.
            If xmlnode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(xmldoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                ' Action codes not listed leave the three settings unassigned.
                Select Case Action
                    Case "F", "V", "D"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For save-type actions with business-rule exceptions, resource text P038
                        ' is appended to MSGVALUE and the user gets a yes/no box, focused on yes,
                        ' whose default event is "no".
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
                        ' With a child page, P039 text is passed as a separate child message
                        ' argument rather than merged into the XML.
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
            ' An "E" action with an empty MSGVALUE shows nothing and reloads from FnRetriveFromDS.
            ' This exits before ViewState is updated.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDS()
                Exit Function
            Else

                ' JavaScriptStringEncode escapes the XML so it can sit inside the single-quoted
                ' script argument.
                StrCall = "<SCRIPT language='javascript'>FnDispMsg('\" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrChildMsg & "');"
                ' After a toolbar action, a "Process" message triggers FnAfterTBaction with the
                ' screen-type code. ViewState("ScrType") is used if set; otherwise the code is "Y"
                ' with a child page and "N" without.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    If Me.ViewState("ScrType") <> vbNullString Then
                        strcntrl = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            strcntrl = "Y"
                        Else
                            strcntrl = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(strcntrl)
                    StrCall += "FnAfterTBaction('" & Trim(strcntrl) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' A "Validations" message restores the previous toolbar action, then rebuilds
                    ' the client toolbar for the same screen-type code.
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> vbNullString Then
                        strcntrl = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            strcntrl = "Y"
                        Else
                            strcntrl = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(strcntrl)
                    StrCall += "objTB.Build('" & Trim(strcntrl) & "');objTB.fnChangeTBBtn('" & Trim(strcntrl) & "');"
                End If
                StrCall += "</SCRIPT>"

                RegisterStartupScript("ErrorMsg", StrCall)

            End If
            ' Keeps the final message text across postbacks.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The new content is the current MSGVALUE text followed by value, written into the first
    ''' TagName element. Callers pass "MSGVALUE", so the text is appended, e.g. "Limit exceeded."
    ''' followed by the resource text. InnerXml parses value as markup, and the whole re-serialised
    ''' document is returned.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As XmlDocument
            XDoc = New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr)
            Dim xTag As XmlElement
            xTag = CType(XDoc.GetElementsByTagName(TagName).Item(0), XmlElement)
            xTag.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            FnSetTagValue = XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the InnerXml of the first element with that name at any depth, or "" when there is
    ''' none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As XmlDocument
            XDoc = New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Str)
            Dim xNodelist As XmlNodeList
            xNodelist = XDoc.GetElementsByTagName(TagName)
            If xNodelist.Count > 0 Then
                FnGetTagValue = xNodelist.Item(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The position is 1-based. For "10|SCR1|Path|RW", position 2 gives "SCR1", and position 5
    ''' gives "" because only four parts exist. The Split result replaces the sized array.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim strVal(4) As String
            strVal = Split(Value, "|")
            If strVal.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = strVal(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes Session("UNQID") with the screen id and key fields to objUIFunctions and returns its
    ''' result as is. The declared size of strarrId is replaced by that assignment.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strarrId(2) As String
            Dim StrUnqId As String
            StrUnqId = Session("UNQID")
            strarrId = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            Return strarrId
        Catch
            Throw
        End Try
    End Function

End Class
