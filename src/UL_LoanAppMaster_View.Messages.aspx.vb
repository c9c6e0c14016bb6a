' Handles the toolbar's get-draft, history and unauthorised actions, the "get it" quick jump to
' another screen, lookups in the page's entity collections, and the building of client-side
' message boxes from XML message strings. Screen identity travels in the hidden field
' HdnPageQryStrVal as four pipe-separated values, read by FnRetPageHdnVal, and is passed on to
' redirects and Session keys ending in "CALLED". Page mode is kept as the "evOprtnTag" entry of
' the ColnEntVar collections, read by FnRtnColValue and changed by FnChangeColValues. Messages
' arrive as XML in StrRtnErrMsg with root ERRMSG; FnShowMsgPage picks the buttons from MSGBOXSET
' or from the action code, then registers a FnDispMsg startup script.
Imports System.Xml
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Security.Cryptography
Imports System.IO
Imports System.Web.Mail.MailAttachment
Imports System.Web.Mail
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math
'----------------------------------------------------------
' Namespace Declaration
'----------------------------------------------------------
Imports WELNONOFRW
'----------------------------------------------------------
'Class Declaration
'----------------------------------------------------------

Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page
    'The below line of code declared above is applicable for new UI

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The mode comes from ToolTxt, not from the Action argument; each of G, H and U either
        ' redirects (when the page is in view mode "V") or loads data in place.
        Try
            'Checks for the ToolBar Value, and calls the corresponding function
            Dim StrMnuId As String
            Dim StrScrId As String
            Dim StrMnuPth As String
            Dim StrAcr As String
            ' Positions are 1-based: for a hidden value "A|B|C|D" the redirect gets
            ' ?ACR=D&MID=A&SCR=B&MPT=C, and position 2 ("B") also prefixes the Session key
            ' "BCALLED".
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrMnuPth = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            If ToolTxt.Value.Trim() = "G" Then
                ' When blnFrmShowMsg is True the audit insert is skipped and only the mode,
                ' storage and redirect steps run.
                If blnFrmShowMsg = False Then
                    'Audit Trial Record entry
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the page does not load the draft itself: it records the requested
                ' action in Session, sets the tag, and stores collections and dataset fields
                ' before queuing the redirect. Redirect is called with False, so the response is
                ' not ended and the rest of the request still runs.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrMnuPth & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' Child pages add CHILD=YES to the query string; apart from that the two URLs
                    ' are the same.
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the tag is set first, then the grid is filled in place and
                    ' the same two storage calls follow, without a redirect.
                    FnChangeColValues("evOprtnTag", "G", False)
                    'Retrieve the record from the business fascade layer to the grid
                    ProcGetDraftAction()
                    'Retrieve the record from the business fascade layer to the collections
                    AsgnEntColintoStorage()

                    'Assign the Storage variable to the Page ViewState
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim() = "H" Then
                ' Same pattern as the G branch, with tag "H", audit text "History" and the history
                ' load.
                If blnFrmShowMsg = False Then
                    'Audit Trial Record entry
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrMnuPth & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "H", False)
                    'Retrieve the record from the business fascade layer to the grid
                    ProcGetHistoryAction()
                    'Retrieve the record from the business fascade layer to the collections
                    AsgnEntColintoStorage()
                    'Assign the Storage variable to the Page ViewState
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim() = "U" Then
                ' Same pattern again, with tag "U", audit text "GetUnauthorised" and the
                ' unauthorised-records load.
                If blnFrmShowMsg = False Then
                    'Audit Trial Record entry
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrMnuPth & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrMnuPth & "&MPT=" & StrScrId & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U", False)
                    'Retrieve the record from the business fascade layer to the grid
                    ProcGetUnauthorised()
                    'Retrieve the record from the business fascade layer to the collections
                    AsgnEntColintoStorage()
                    'Assign the Storage variable to the Page ViewState
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' Every method here uses a bare Throw, which rethrows the same exception with its
            ' original stack trace.
            Throw
        End Try
    End Function
    Private Function FnGetIt()
        Try
            Dim StrMnuId As String
            Dim StrURLData As String
            ' The typed jump text is taken from the posted form and upper-cased, then resolved by
            ' FnGetItCommon against position 2 of the hidden value, the user and the job role.
            StrURLData = Request.Form("txtGetIt").ToUpper()

            Dim ClmnEntCollect As New Collection
            ClmnEntCollect = objUIFunctions.FnGetItCommon(StrURLData, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' When nothing is resolved, focus returns to the text box and nothing else changes.
            If IsNothing(ClmnEntCollect) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' HasValues of -1 (True as an integer) means a target screen was found. The hidden
            ' value is rewritten for the target screen and set back to StrMnuId at the end.
            If ClmnEntCollect.Item("HasValues") = -1 Then
                StrMnuId = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = ClmnEntCollect.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += ClmnEntCollect.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ClmnEntCollect.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ClmnEntCollect.Item("AccessRights")
                ' The "CALLED" entry for the target screen is acronym, screen type, mode and key
                ' fields joined by StrSeperator; the mode is also stored separately under
                ' "PrntTlBarAXN".
                Session.Item(ClmnEntCollect.Item("ScreenId") & "CALLED") = ClmnEntCollect.Item("ScrAcronym") + StrSeperator
                Session.Item(ClmnEntCollect.Item("ScreenId") & "CALLED") += ClmnEntCollect.Item("ScrType") + StrSeperator
                Session.Item(ClmnEntCollect.Item("ScreenId") & "CALLED") += ClmnEntCollect.Item("Mode") + StrSeperator
                Session.Item(ClmnEntCollect.Item("ScreenId") & "CALLED") += ClmnEntCollect.Item("KeyFields")
                Session.Item(ClmnEntCollect.Item("ScreenId") & "PrntTlBarAXN") = ClmnEntCollect.Item("Mode")
                ' When SplitLength is above 1, screen types EV and N pass the PageType item to
                ' RegisterStartupScript under the key "OpenNewWindow" and do not redirect, and EV
                ' also sets evScrType. Every other case redirects to PageType.
                If ClmnEntCollect.Item("SplitLength") > 1 Then
                    Select Case UCase(ClmnEntCollect.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ClmnEntCollect.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ClmnEntCollect.Item("PageType"))
                        Case Else
                            Response.Redirect(ClmnEntCollect.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ClmnEntCollect.Item("PageType"), False)
                End If
                ' The original hidden value is put back, so this page keeps its own screen
                ' identity after the target screen has been opened.
                HdnPageQryStrVal.Value = StrMnuId
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each ColnEntVar entry is a Collection keyed "NAME" and "INNERTEXT". A Collection cannot
    ''' replace a value, so the old text is removed and the new text is added under the same key.
    ''' There is no Exit For, so every entry with a matching name is changed. With Append, text "AB"
    ''' and value "C" become "ABC".
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            'Used to change the value of specified Entity
            Dim intclnEnt As Integer
            Dim StrInnerText As Object
            For intclnEnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(intclnEnt).Item("NAME") = ItemName Then
                    StrInnerText = ColnEntVar(intclnEnt).Item("INNERTEXT")
                    ColnEntVar(intclnEnt).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(intclnEnt).Add(StrInnerText + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intclnEnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next intclnEnt
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the text of the first matching entry only, or "" when ColnEntVar is Nothing or no
    ''' name matches.
    ''' </summary>
    Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            'Used to find the specified Entity Value
            FnRtnColValue = ""
            Dim intclnEnt, EndCollection As Integer
            If Not IsNothing(ColnEntVar) Then
                EndCollection = UBound(ColnEntVar)
                For intclnEnt = 0 To EndCollection
                    If ColnEntVar(intclnEnt).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intclnEnt).Item("INNERTEXT")
                        Exit For
                    End If
                Next intclnEnt
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts the direct children of the ERRMSG root that have the tag MsgType. Callers upper-case
    ''' both the XML and the tag name, so "&lt;ERRMSG&gt;&lt;Validations/&gt;&lt;/ERRMSG&gt;"
    ''' matches "Validations". When nothing matches, the function falls through and returns False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XmlMsgDoc As New System.Xml.XmlDocument
            XmlMsgDoc.LoadXml(StrXML)
            Dim XmlErrMsg As System.Xml.XmlNode = XmlMsgDoc.SelectSingleNode("ERRMSG")
            Dim Cnt As Integer = XmlErrMsg.SelectNodes(MsgType).Count
            If Cnt > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts under ERRMSG/MSGBOXSET into the three ByRef
    ''' arguments.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xmlMsgBoxSet As System.Xml.XmlElement
            xmlMsgBoxSet = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xmlMsgBoxSet.Item("BTNTYPE").InnerText
            StrDefFocus = xmlMsgBoxSet.Item("DEFFOCUS").InnerText
            StrDefEvent = xmlMsgBoxSet.Item("DEFEVENT").InnerText
            xmlMsgBoxSet = Nothing
        Catch
            Throw
        End Try
    End Function

    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrScriptTobeExecuted As String
        Dim BtnType, DefEvent, DefFocus, MsgText, ScrType As String
        Try
            'Open message page if there is error message to show and sets the focus
            'Returns the string to call message box and sets that focus in the parent page
            Dim XmlErrMsg As System.Xml.XmlNode
            Dim XmlMsgDoc As New System.Xml.XmlDocument
            XmlMsgDoc.LoadXml(StrRtnErrMsg)
            XmlErrMsg = XmlMsgDoc.SelectSingleNode("ERRMSG")

            'If TAG 'MSGBOXSET' available go for specified settings.
            'If not available go for default(each function) settings
            If XmlErrMsg.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XmlMsgDoc, BtnType, DefFocus, DefEvent)
            Else
                Select Case Action
                    ' These action codes only inform the user, so they get a single OK button.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        BtnType = "ok" : DefFocus = "ok" : DefEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A or E with a business-rule exception, the P038 resource text is
                        ' appended to MSGVALUE and a yes/no box is shown, with focus on yes and no
                        ' as the default event.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            BtnType = "yesno" : DefFocus = "yes" : DefEvent = "no"
                        Else
                            BtnType = "ok" : DefFocus = "ok" : DefEvent = "ok"
                        End If

                    Case "CN" 'After Child new window Closing should show the sub menu screen here    
                        ' CN on a page with a child page gets a yes/no box, and its text comes
                        ' from resource P039 through MsgText, the last FnDispMsg argument.
                        If blnHasChildPage Then
                            MsgText = objTdll.FNReadResource("P039", strlang, "MSG")
                            BtnType = "yesno" : DefFocus = "yes" : DefEvent = "yes"
                        Else
                            BtnType = "ok" : DefFocus = "ok" : DefEvent = "ok"
                        End If
                End Select
            End If

            ' For action E with an empty MSGVALUE, no message box is built and the data is
            ' reloaded through FnRetriveFromDs instead. A business-rule exception will already
            ' have made MSGVALUE non-empty at this point.
            If Action = "E" And (FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "") Then
                FnRetriveFromDs()
            Else
                ' The message XML is JavaScript-string-encoded before it goes inside the
                ' single-quoted script argument; the SCRIPT tag is closed only after the optional
                ' follow-up calls.
                StrScriptTobeExecuted = "<SCRIPT language='javascript'>FnDispMsg('\" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + BtnType + "', 'Alert',true,'" + DefFocus + "','" + DefEvent + "','" & MsgText & "');"

                ' After a toolbar action whose message has a Process node, FnAfterTBaction
                ' receives the screen type. That type is ViewState "ScrType" if set, else "Y" for
                ' pages with a child page, else "N".
                If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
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
                    StrScriptTobeExecuted = StrScriptTobeExecuted + "FnAfterTBaction('" + Trim(ScrType) + "');"
                Else
                    ' When there are validation messages, the toolbar value goes back to the
                    ' previous action and the script rebuilds the toolbar for the same screen
                    ' type.
                    If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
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
                        StrScriptTobeExecuted = StrScriptTobeExecuted + "objTB.Build('" + Trim(ScrType) + "');objTB.fnChangeTBBtn('" + Trim(ScrType) + "');"

                    End If
                End If
                StrScriptTobeExecuted = StrScriptTobeExecuted + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrScriptTobeExecuted)
                ' The message is kept in ViewState so later postbacks can read it.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If


        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE text plus value, whatever
    ''' TagName is; with MSGVALUE "Err1" and value "X" the result is "Err1X". The text is assigned
    ''' as InnerXml, so any markup in value is parsed as XML.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim DocToSet As New System.Xml.XmlDocument
            Dim ElemToSet As System.Xml.XmlElement
            Dim TagList As System.Xml.XmlNodeList

            DocToSet.LoadXml(XMLStr)
            TagList = DocToSet.GetElementsByTagName(TagName)
            ElemToSet = TagList.Item(0)
            ElemToSet.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return DocToSet.InnerXml

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the first element with this tag anywhere in the document and returns its inner XML, or
    ''' "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XmlDoc As New System.Xml.XmlDocument
            Dim XmlTagColn As System.Xml.XmlNodeList
            XmlDoc.LoadXml(Str)
            XmlTagColn = XmlDoc.GetElementsByTagName(TagName)
            If XmlTagColn.Count > 0 Then
                Return XmlTagColn.Item(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The index is 1-based: "M|S|P|R" with index 3 gives "P", and "M|S" with index 3 gives ""
    ''' because only two parts exist.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            'Returns the part of the String if available.
            'Used to retrieve the Menu id or screen id or path or Access rights from the string(MnuId|ScrId|Path|Rights)
            Dim StrSplit(4) As String
            StrSplit = Split(Value, "|")
            If StrSplit.Length >= ForMenuOrScreenOrPathOrRights Then
                Return (StrSplit(ForMenuOrScreenOrPathOrRights - 1))
            Else
                Return ("")
            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes the session UNQID, the screen id and the key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId and returns its result unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)

        Try
            Dim StrKeyFields(2) As String
            Dim NonAuth As String
            NonAuth = Session("UNQID")
            StrKeyFields = objUIFunctions.FnGetUnAuthorizedId(NonAuth, ScrId, KeyFields)
            Return StrKeyFields
        Catch
            Throw
        End Try

    End Function
End Class
