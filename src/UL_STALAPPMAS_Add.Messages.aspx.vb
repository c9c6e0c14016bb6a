' Code-behind for the add screen that handles the toolbar's Get Draft, History and Get
' Unauthorised actions, the Get It box that jumps to another screen, and the message box shown
' after an action. The page keeps its menu id, screen id, menu path and access rights as a
' pipe-separated string in HdnPageQryStrVal, and FnRetPageHdnVal reads them by position. Screen
' state lives in the ColnEntVar array of collections, read by FnRtnColValue and changed by
' FnChangeColValues, whose "evOprtnTag" entry records the current operation. Messages arrive as
' ERRMSG XML in StrRtnErrMsg, and FnShowMsgPage turns them into a client FnDispMsg script using
' the small XML helpers below.
Imports System.Xml
Imports System.Web.UI
Imports Microsoft.VisualBasic
Imports THEMEPROCBSFRW.FRW.TTDeveloper
Imports THEMEPROCBSFRW.FRW.TTAuthorisation
Imports System.Data.SqlClient

Partial Public Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page

    '======================================================================
    '||   Name : FnGHUToolBarAction        
    '||   Arguments : Action(G or H or U)  
    '||   Purpose : To Handle Toolbar Action    
    '======================================================================
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Runs the toolbar action held in ToolTxt, not the Action argument: "G" gets a draft, "H"
        ' shows history and "U" gets unauthorised records, and any other value does nothing. Each
        ' branch follows the same steps: write an audit row, set the operation tag, run or defer
        ' the action, then save state.
        Try
            Dim StrMnuId As String
            Dim StrScrId As String
            Dim StrPath As String
            Dim StrAcr As String
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    ' The audit row is skipped when blnFrmShowMsg is True, so an action replayed
                    ' from the message flow is not audited twice.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' When the screen is in view mode ("V"), the action is not run here. Its letter is
                ' stored in session under the screen id plus "CALLED", and the page redirects to
                ' the add page, which reads that entry to run it.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G") 'Set Operetion Tag to Get Draft
                    ' State must be saved before the redirect, because the add page rebuilds its
                    ' fields from these stored values.
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                    If IsChildPage Then
                        ' Passing False to Redirect lets the request finish normally instead of
                        ' aborting the thread. CHILD=YES is added only for child pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False) 'Redirect To Add page
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType, False) 'Redirect To Add page

                    End If
                Else
                    ' In any other mode the draft is loaded in place, and the tag is set first so
                    ' ProcGetDraftAction and the state saved after it see operation "G".
                    FnChangeColValues("evOprtnTag", "G") 'Set Operation Tag to Get Draft
                    ProcGetDraftAction()
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                ' Same view-mode test as Get Draft. Here the letter "H" makes the add page open
                ' history.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H") 'Set Operation Tag to History
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)  'Redirect To Add page
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType, False) 'Redirect To Add page
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H") 'Set Operation Tag to History
                    ' History is loaded on this page, and the new tag and data are then saved for
                    ' the next step.
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                ' Same view-mode test. The add page gets "U" and runs the unauthorised lookup
                ' itself.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U") 'Set Operation Tag to Get Unauthorised
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)  'Redirect To Add page
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPath & "&SCRTYP=" & StrScrType, False) 'Redirect To Add page
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U") 'Set Operation Tag to Get Unauthorised
                    ' Loads unauthorised records in place, then saves state in the same order as
                    ' the other branches.
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage() 'Assigning Updated ColliconValue into Arraylist
                    AsgnDsfldsintoSession() 'Fn Stores all the DataSet values into seesion in each step
                End If

            End If 'GET DRAFT

        Catch
            Throw
        End Try
    End Function
    ''======================================================================
    ''||   Name : FnGetIt
    ''||   Arguments : NIL
    ''||   Purpose : To Handle Getit of Toolbar Textbox   
    ''======================================================================
    Private Function FnGetIt()
        ' Handles the Get It toolbar box by looking up the typed code and opening the screen it
        ' points to.
        Try

            Dim strGetIt As String
            Dim strValueColln As Collection
            ' The typed code comes from the posted form and is upper-cased, so lookups ignore
            ' case.
            strGetIt = Request.Form("txtGetIt").ToUpper
            strValueColln = New Collection
            ' FnGetItCommon checks the code against the current screen id, user and job role. It
            ' returns Nothing when the check fails, and otherwise a collection describing the
            ' target screen.
            strValueColln = objUIFunctions.FnGetItCommon(strGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole")) 'Fn Returns the Empid and the menupath and Accessrights

            If IsNothing(strValueColln) Then 'Check for validation failed
                ' On failure focus goes back to the box and nothing else changes.
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' -1 is the numeric form of True, so the values are used only when the lookup
                ' found a target.
                If strValueColln("HasValues") = -1 Then
                    Dim StrPgeQryStr As String
                    ' The page's own query values are kept here so they can be restored once the
                    ' target's values have been used.
                    StrPgeQryStr = HdnPageQryStrVal.Value '' For Later use coz of modification done in this page
                    ' Builds the target's menu id, screen id, menu path and access rights in the
                    ' same pipe order that FnRetPageHdnVal reads.
                    HdnPageQryStrVal.Value = strValueColln("MnuId") + "|"
                    HdnPageQryStrVal.Value += strValueColln("ScreenId") + "|"
                    HdnPageQryStrVal.Value += strValueColln("MenuPath") + "|"
                    HdnPageQryStrVal.Value += strValueColln("AccessRights")
                    ' Sets the target screen's "CALLED" entry to acronym, screen type, mode and
                    ' key fields, joined by StrSeperator, so the opened screen starts in the
                    ' requested mode.
                    Session.Item(strValueColln("ScreenId") & "CALLED") = strValueColln("ScrAcronym") + StrSeperator
                    Session.Item(strValueColln("ScreenId") & "CALLED") += strValueColln("ScrType") + StrSeperator
                    Session.Item(strValueColln("ScreenId") & "CALLED") += strValueColln("Mode") + StrSeperator
                    Session.Item(strValueColln("ScreenId") & "CALLED") += strValueColln("KeyFields")
                    Session.Item(strValueColln("ScreenId") & "PrntTlBarAXN") = strValueColln("Mode")
                    ' With an acronym longer than one part, types "EV" and "N" open in a new
                    ' window through a startup script and every other type redirects. A one-part
                    ' acronym always redirects.
                    If strValueColln("SplitLength") > 1 Then 'Length of the screen accroynm
                        If UCase(strValueColln("ScrType")) = "EV" Then
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", strValueColln("PageType"))
                        ElseIf UCase(strValueColln("ScrType")) = "N" Then
                            RegisterStartupScript("OpenNewWindow", strValueColln("PageType"))
                        Else
                            Response.Redirect(strValueColln("PageType"), False)
                        End If
                    Else
                        Response.Redirect(strValueColln("PageType"), False) 'Pagetype is returned from GetUrl function of common core
                    End If
                    ' Restores this page's query values, so the current screen keeps its own ids
                    ' after a script-based open.
                    HdnPageQryStrVal.Value = StrPgeQryStr
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the INNERTEXT of every ColnEntVar entry whose NAME equals ItemName. The loop does not
    ''' stop at the first match, so duplicate names all change. ColnEntVar must already be set,
    ''' because UBound is called on it directly.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim intLoop As Integer
            Dim intUBound As Integer

            ''Procedure that change the value of the control in the array ColnEntVar.
            intUBound = UBound(ColnEntVar)
            Dim L_objTemp
            For intLoop = 0 To intUBound
                If ColnEntVar(intLoop)("NAME") = ItemName Then

                    ' A Collection item cannot be reassigned by key, so the old value is kept, its
                    ' key removed, and a new item added under the same key.
                    L_objTemp = ColnEntVar(intLoop)("INNERTEXT")
                    ColnEntVar(intLoop).Remove("INNERTEXT")
                    If Append Then
                        ' With Append and string values the new text follows the old one, so "AB"
                        ' plus "C" gives "ABC".
                        ColnEntVar(intLoop).Add(L_objTemp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intLoop).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry named ItemName. It returns "" when ColnEntVar is
    ''' Nothing or no name matches, which lets callers compare the result without a null check.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim intLoop As Integer
            Dim intUBound As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                intUBound = UBound(ColnEntVar)
                For intLoop = 0 To intUBound
                    If ColnEntVar(intLoop)("NAME") = (ItemName) Then
                        FnRtnColValue = ColnEntVar(intLoop)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one child element named MsgType, and
    ''' otherwise keeps the Boolean default of False. Element names are case-sensitive, so callers
    ''' upper-case both the XML and the name before calling.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XDoc As System.Xml.XmlDocument
        Dim XNode, XNodeList As System.Xml.XmlNode
        Dim nValues As Integer
        Try
            XDoc = New System.Xml.XmlDocument
            ' With no resolver, external entities and DTDs named in the message are not fetched
            ' while loading.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrXML)
            XNodeList = XDoc.SelectSingleNode("ERRMSG")
            ' A missing ERRMSG root leaves XNodeList as Nothing, and this line then throws to the
            ' caller.
            nValues = XNodeList.SelectNodes(MsgType).Count
            If nValues > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the three
    ''' ByRef arguments. FnShowMsgPage calls it only after checking that MSGBOXSET exists, and each
    ''' of the three child elements is expected to be present.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XNodeList As XmlElement
            Dim XElement As XmlElement
            XNodeList = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            XElement = XNodeList
            StrBtnType = XElement.Item("BTNTYPE").InnerText
            StrDefFocus = XElement.Item("DEFFOCUS").InnerText
            StrDefEvent = XElement.Item("DEFEVENT").InnerText
            XElement = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the startup script that shows StrRtnErrMsg in the client message box after an action.
    ''' Action picks the default buttons when the XML gives none, and AfterTbAction adds the
    ''' after-toolbar call for process messages.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrScript As String
            Dim StrDefEvent As String
            Dim StrDefFocus As String
            Dim StrChildMsg As String
            Dim StrBtnType As String
            Dim XDoc As System.Xml.XmlDocument
            Dim XNode As System.Xml.XmlNode
            Dim strMsgScrType As String
            XDoc = New System.Xml.XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")
            ' Settings in the message itself take priority over the defaults chosen by action.
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    ' Plain actions get a single OK button. Action codes outside every case leave
                    ' the three settings unset, and they are written as empty strings into the
                    ' script.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For actions C, A and E, a business-rule exception turns the box into a
                        ' yes/no question. Resource text P038 is appended to MSGVALUE, focus goes
                        ' to yes and the default event is no.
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
                        ' On "CN" with a child page, resource text P039 is passed as the separate
                        ' child message, and yes is both focus and default.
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
            ' A query action ("E") with no message text shows no box. The remarks are loaded back
            ' from the dataset and the method returns before any script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs() 'Setting Remarks Value for DisPlaying In Text Area For Query Action
                Exit Function
            End If
            ' Both message strings go through JavaScriptStringEncode so quotes and line breaks
            ' cannot end the single-quoted script arguments early.
            StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & HttpUtility.JavaScriptStringEncode(StrChildMsg) & "');"
            ' After a toolbar action that produced a process message, FnAfterTBaction gets the
            ' screen type. It uses the ViewState value if set, otherwise "Y" for a page with a
            ' child page and "N" otherwise.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If ViewState("ScrType") <> Nothing Then
                    strMsgScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        strMsgScrType = "Y"
                    Else
                        strMsgScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(strMsgScrType)
                StrScript = StrScript & "FnAfterTBaction('" & Trim(strMsgScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ' On validation messages the toolbar action is rolled back to the previous one,
                ' and the toolbar is rebuilt for the same screen type so its buttons match that
                ' action.
                ToolTxt.Value = ViewState("PreTBAction")
                If ViewState("ScrType") <> Nothing Then
                    strMsgScrType = ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        strMsgScrType = "Y"
                    Else
                        strMsgScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(strMsgScrType)
                StrScript = StrScript & "objTB.Build('" & Trim(strMsgScrType) & "');objTB.fnChangeTBBtn('" & Trim(strMsgScrType) & "');"
            End If
            StrScript = StrScript & "</SCRIPT>"
            ' The fixed key "ErrorMsg" means only one such script is registered per request.
            RegisterStartupScript("ErrorMsg", StrScript)
            ' Kept in ViewState so the message is still available on the next postback.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''=====================================
    ''||FUNCTION SETTAGVALUE
    ''||TO SET A TAG VALUE FOR THE SPECIFIED ARGUMENT TAG NAME
    ''=====================================
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        ' Replaces the content of the first element named TagName with the current MSGVALUE
        ' content followed by value, and returns the whole document as a string. With TagName
        ' "MSGVALUE" this appends: "Saved." plus " Continue?" gives "Saved. Continue?". A missing
        ' tag leaves XElement as Nothing and the assignment throws.
        Dim XDoc As System.Xml.XmlDocument
        Dim XElement As XmlElement
        Try
            XDoc = New System.Xml.XmlDocument 'Create instance of XMLDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr) 'Set XML Tring to Document Object 
            XElement = XDoc.GetElementsByTagName(TagName).Item(0) 'gets the reference of the 1st node of the name "TagName"
            XElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value 'Appending the value
            FnSetTagValue = XDoc.InnerXml ' value to be returned
        Catch
            Throw
        End Try
    End Function

    '=====================================
    '||FUNCTION GETTAGVALUE(xmlstring,TagName)
    '||TO GET A TAG VALUE FOR THE SPECIFIED ARGUMENT TAG NAME
    '=====================================

    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        ' Returns the inner XML of the first element named TagName anywhere in the document, or ""
        ' when there is none. Markup inside the element is returned as text.
        Dim XDoc As System.Xml.XmlDocument
        Dim XNode As XmlNodeList
        Try
            XDoc = New System.Xml.XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Str)
            XNode = XDoc.GetElementsByTagName(TagName)
            If XNode.Count > 0 Then
                FnGetTagValue = XNode.Item(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try
    End Function

    '''--------------------------------------------------------------------------------
    ''' Returns a String
    ''' Value -- String
    ''' ForMenuOrScreenOrPathOrRights -- MenuId =1 or ScreenId=2 OR  MenuPath = 3 Or AccessRights = 4
    '''--------------------------------------------------------------------------------

    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        ' Splits the pipe-separated page value and returns the part at a 1-based position: 1 menu
        ' id, 2 screen id, 3 menu path, 4 access rights. For "M1|S2|P|R" position 2 gives "S2",
        ' and for "M1|S2" position 3 gives "" because the array has only two items. The size
        ' declared here is replaced by the array from Split.
        Dim StrArr(4) As String 'Screen Can have atlist 3 parameters hidden .. Seperated by |
        Try

            StrArr = Split(Value, "|")
            If StrArr.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = StrArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try

    End Function
    '------------------------------------------------------------
    '''Function Name  	            : FnGetUnAuthorizedId 
    '''Function Arguements ------ : ExecQuery –To Check the Bit
    '''Function Returns	            : Unauth id ,screenid And Operation Tag     
    '-------------------------------------------------------------
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        ' Passes the session's logged-in id along with the screen id and key fields to
        ' objUIFunctions.FnGetUnAuthorizedId and returns its array of unauthorised id, screen id
        ' and operation tag unchanged.
        Try
            Dim StrUnAuthIdDetails(2) As String
            Dim UsrLoggedId As String
            UsrLoggedId = Session("UNQID")
            StrUnAuthIdDetails = objUIFunctions.FnGetUnAuthorizedId(UsrLoggedId, ScrId, KeyFields)
            FnGetUnAuthorizedId = StrUnAuthIdDetails

        Catch
            Throw
        End Try
    End Function
End Class
