Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.Web.HttpUtility
Imports WELNONOFRW.FRW

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the get-draft (G), history (H) and get-unauthorised (U) toolbar codes read from
    ''' ToolTxt. Any other code does nothing. Passing blnFrmShowMsg as True skips the audit insert
    ''' for the action.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) 'To be Used for Toolbar actions in current screen
        Try
            Dim StrFunPath, StrMenuId, StrScrId, StrAccRights As String
            ' HdnPageQryStrVal holds menu id, screen id, menu path and access rights separated by
            ' "|". They are read here by positions 1 to 4 and sent back as the MID, SCR, MPT and
            ' ACR query values.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrFunPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode ("V") the action is not run here. The session flag under the screen
                ' id plus "CALLED" and the changed operation tag are stored, then the browser goes
                ' to the add page. In any other mode the draft is fetched in place.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Storage and session are written before the redirect so the values set above
                    ' outlive this request. Passing False to Redirect lets the page finish without
                    ' aborting the thread.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' The operation tag is changed before ProcGetDraftAction runs. The collection
                    ' is stored again afterwards so the stored copy reflects the state after the
                    ' load.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType, False)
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
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Same flow as get-draft, with "U" as both the session flag and the operation
                    ' tag.
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrFunPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' A bare Throw rethrows with the original stack trace, and every method in this class
            ' follows that pattern.
            Throw
        End Try
    End Function

    Private Function FnGetIt()
        Try
            ' The lookup text is upper-cased, so any letter case typed gives the same lookup.
            Dim strItem As String = Request.Form("txtGetIt").ToUpper
            Dim ArrResult As New Collection
            ArrResult = objUIFunctions.FnGetItCommon(strItem, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' When FnGetItCommon returns Nothing, only a focus script for the text box is
            ' registered and nothing else changes.
            If IsNothing(ArrResult) Then
                SetFocus("txtGetIt")
            Else
                Session.Item("BtnTriggered") = "btnGetIt"
                If ArrResult("HasValues") = -1 Then
                    ' HdnPageQryStrVal is switched to the target screen's menu id, screen id, path
                    ' and rights for the rest of this branch. It is restored at the end, so the
                    ' current page keeps its own values.
                    Dim GetItHiddenVal As String = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = ArrResult("MnuId") + "|"
                    HdnPageQryStrVal.Value += ArrResult("ScreenId") + "|"
                    HdnPageQryStrVal.Value += ArrResult("MenuPath") + "|"
                    HdnPageQryStrVal.Value += ArrResult("AccessRights")
                    ' The target screen's session entry is acronym, type, mode and key fields
                    ' joined by StrSeperator. Its toolbar action is kept separately under the same
                    ' screen id plus "PrntTlBarAXN".
                    Session.Item(ArrResult("ScreenId") & "CALLED") = ArrResult("ScrAcronym") + StrSeperator
                    Session.Item(ArrResult("ScreenId") & "CALLED") += ArrResult("ScrType") + StrSeperator
                    Session.Item(ArrResult("ScreenId") & "CALLED") += ArrResult("Mode") + StrSeperator
                    Session.Item(ArrResult("ScreenId") & "CALLED") += ArrResult("KeyFields")
                    Session.Item(ArrResult("ScreenId") & "PrntTlBarAXN") = ArrResult("Mode")
                    ' With SplitLength above 1, screen types EV and N open in a new window through
                    ' a startup script taken from PageType, and other types redirect. Otherwise
                    ' the page always redirects.
                    If ArrResult("SplitLength") > 1 Then
                        Select Case UCase(ArrResult("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", ArrResult("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", ArrResult("PageType"))
                            Case Else
                                Response.Redirect(ArrResult("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(ArrResult("PageType"), False)
                    End If
                    ' This restore still runs after the redirect is set up, because Redirect with
                    ' False does not stop execution.
                    HdnPageQryStrVal.Value = GetItHiddenVal
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ColnEntVar is an array of Collections, each with a NAME and an INNERTEXT item. A Collection
    ''' item cannot be overwritten, so the value is removed and added again under the same key.
    ''' Every entry whose NAME matches is changed, not just the first. With Append, an old value
    ''' "AB" and an ItemValue of "C" give "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim intCount As Integer
            For intCount = 0 To UBound(ColnEntVar)
                If ColnEntVar(intCount).Item("NAME") = ItemName Then
                    Dim OldValue = ColnEntVar(intCount).Item("INNERTEXT")
                    ColnEntVar(intCount).Remove("INNERTEXT")

                    If Append = True Then
                        ColnEntVar(intCount).Add(OldValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intCount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when ColnEntVar
    ''' is Nothing or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim intCount As Integer
            If IsNothing(ColnEntVar) = False Then
                For intCount = 0 To UBound(ColnEntVar)
                    If ColnEntVar(intCount).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intCount).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts child elements named MsgType under the ERRMSG root. XPath names are case-sensitive,
    ''' so callers upper-case both the XML and the type. The result stays False when none are found,
    ''' and a missing ERRMSG root makes the call throw.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New System.Xml.XmlDocument
            XDoc.LoadXml(StrXML)
            Dim XNode As System.Xml.XmlNode
            XNode = XDoc.SelectSingleNode("ERRMSG")
            Dim TNodecount As Integer
            TNodecount = XNode.SelectNodes(MsgType).Count
            If TNodecount > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the three ByRef strings from the BTNTYPE, DEFFOCUS and DEFEVENT children of
    ''' ERRMSG/MSGBOXSET. All three must exist or the call throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            'Specifially for Save Outcomes, Saved,not saved goto me
            Dim XnodeChild As XmlElement
            XnodeChild = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = XnodeChild("BTNTYPE").InnerText
            StrDefFocus = XnodeChild("DEFFOCUS").InnerText
            StrDefEvent = XnodeChild("DEFEVENT").InnerText
            XnodeChild = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds and registers the client message box for StrRtnErrMsg. Button type, default focus and
    ''' default event come from MSGBOXSET when it is present, and otherwise from the Action code.
    ''' Action codes outside the listed cases leave the three values Nothing, which joins into the
    ''' script as empty text.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrDefMsgBtnEvnt, StrDefMsgBtnFcs, StrChildMsg, StrDefMsgBtnType As String
        Try
            'Msgbox button Settings Captured from DB's ErrorLog Table
            Dim XDoc As New System.Xml.XmlDocument
            Dim XDocNode As XmlNode
            XDoc.LoadXml(StrRtnErrMsg)
            XDocNode = XDoc.SelectSingleNode("ERRMSG")
            'For non- msgbox Handling
            If XDocNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrDefMsgBtnType, StrDefMsgBtnFcs, StrDefMsgBtnEvnt)
            Else
                'if no msgtype specified then it should go as normal browser alertbox
                'Determines the Action such as E-Exception,V-Validations
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrDefMsgBtnType = "ok"
                        StrDefMsgBtnFcs = "ok"
                        StrDefMsgBtnEvnt = "ok"
                    Case "C", "A", "E"
                        ' For C, A or E, a BRExceptions entry appends resource text P038 to
                        ' MSGVALUE. The box then asks yes/no with focus on yes and "no" as the
                        ' default event.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrDefMsgBtnType = "yesno"
                            StrDefMsgBtnFcs = "yes"
                            StrDefMsgBtnEvnt = "no"
                        Else
                            StrDefMsgBtnType = "ok"
                            StrDefMsgBtnFcs = "ok"
                            StrDefMsgBtnEvnt = "ok"
                        End If
                    Case "CN"
                        ' With a child page, CN passes resource P039 as the extra child-message
                        ' argument of FnDispMsg. Without a child page it is a plain OK box.
                        If blnHasChildPage = True Then
                            StrChildMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrDefMsgBtnType = "yesno"
                            StrDefMsgBtnFcs = "yes"
                            StrDefMsgBtnEvnt = "yes"
                        Else
                            StrDefMsgBtnType = "ok"
                            StrDefMsgBtnFcs = "ok"
                            StrDefMsgBtnEvnt = "ok"
                        End If
                End Select
            End If
            ' For action E with an empty MSGVALUE, no message script is registered and
            ' FnRetriveFromDs runs instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and backslashes so the XML fits inside the
                ' single-quoted argument. The script tag is left open so the branches below can
                ' add calls before it is closed.
                Dim StrScr As String = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrDefMsgBtnType & "', 'Alert',true,'" & StrDefMsgBtnFcs & "','" & StrDefMsgBtnEvnt & "','" & StrChildMsg & "');"
                If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                    Dim StrScrType As String
                    ' A screen type in ViewState wins. An empty string compares equal to Nothing
                    ' here, so it falls back to "Y" when there is a child page and "N" when there
                    ' is not.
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
                    StrScr += "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                    ' On validation messages the toolbar action is reset to the one saved in
                    ' PreTBAction and the toolbar is rebuilt with the same screen type.
                    ToolTxt.Value = ViewState("PreTBAction")
                    Dim StrScrType As String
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
                    StrScr += "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                StrScr += "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrScr)
                ' The final message text, including any appended P038 text, is kept in ViewState
                ' so it persists across the postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE content followed
    ''' by value. With TagName "MSGVALUE", as FnShowMsgPage uses it, old text "Err." and value "
    ''' Retry?" give "Err. Retry?". The result is set as InnerXml, so markup in value becomes
    ''' elements.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New System.Xml.XmlDocument
            XDoc.LoadXml(XMLStr)
            Dim xEleToModify As XmlElement
            'Find the node where we need to change value
            xEleToModify = XDoc.GetElementsByTagName(TagName).Item(0)
            xEleToModify.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName at any depth, with markup included,
    ''' or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(Str)
            Dim XList As XmlNodeList
            XList = XDoc.GetElementsByTagName(TagName)
            If XList.Count > 0 Then
                Return XList.Item(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Positions start at 1. "M1|S2|P3|R4" with 2 gives "S2", while "M1|S2" with 3 gives "" because
    ''' only two fields exist. The size declared for ArrQryVal is replaced by the array Split
    ''' returns.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim ArrQryVal(4) As String
            ArrQryVal = Split(Value, "|")
            If ArrQryVal.Length < ForMenuOrScreenOrPathOrRights Then
                Return ""
            End If
            Return ArrQryVal(ForMenuOrScreenOrPathOrRights - 1)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields to objUIFunctions and returns
    ''' its result as is. The array declared first is replaced by that result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim ArrResult(2) As String
            Dim StrUnqId As String
            StrUnqId = Session("UNQID")
            ArrResult = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            Return ArrResult
        Catch
            Throw
        End Try
    End Function

End Class
