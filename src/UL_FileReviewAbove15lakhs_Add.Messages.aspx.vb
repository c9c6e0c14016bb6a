' Code-behind for an add/edit page: it runs the get-draft, history and unauthorised toolbar
' actions, handles the "Get It" quick-navigation box, and shows server messages in a client-side
' dialog. State is shared in three places: ColnEntVar, an array of collections holding
' NAME/INNERTEXT pairs that FnChangeColValues writes and FnRtnColValue reads; HdnPageQryStrVal, a
' pipe-separated menu|screen|path|rights string read by FnRetPageHdnVal; and session keys built
' from the screen id plus "CALLED". Messages arrive as XML with an ERRMSG root in StrRtnErrMsg.
' FnShowMsgPage parses that XML with the tag helpers and registers a startup script that calls
' FnDispMsg.
#Region "Import"

Imports System
Imports System.Data.OleDb
Imports System.Xml
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTDeveloper.StrManip
Imports TTDateWeb.DateFunctions
Imports TTDataAccess.DBFunctions
Imports TTDataAccess.AccessTable
Imports WELNONOFRW.FRW.TTAuditTrail

#End Region

Partial Public Class UL_FileReviewAbove15lakhs_Add : Inherits System.Web.UI.Page

#Region "Declaration"

#End Region

    ''' <summary>
    ''' Branches on the toolbar code in ToolTxt ("G", "H" or "U"). When the entity is in view mode
    ''' ("V"), it records the requested code in session, switches evOprtnTag, saves state and
    ''' redirects to the add page. In any other mode it switches the tag and runs the matching
    ''' procedure in place. The audit entry is skipped when blnFrmShowMsg is True.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            ' Positions 1 to 4 of the hidden value are menu id, screen id, menu path and access
            ' rights, matching the order FnGetIt writes them in.
            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPT As String
            StrMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If Trim(ToolTxt.Value) = "G" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If


                ' A missing evOprtnTag comes back as "" from FnRtnColValue, so it takes the
                ' in-place branch below.
                If FnRtnColValue("evOprtnTag") = "V" Then

                    Session.Add(StrScrId & "CALLED", "G")

                    ' The tag is changed before AsgnEntColintoStorage runs, so the saved
                    ' collection already carries the new mode when the redirected page loads.
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False keeps the response open, so the rest of this request still
                        ' runs instead of being cut off by a thread abort. Child pages add
                        ' CHILD=YES to the query string.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ' The order is: set the mode, run the draft load, then save. Saving first
                    ' would store the old mode and data.
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Trim(ToolTxt.Value) = "H" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If


                If FnRtnColValue("evOprtnTag") = "V" Then

                    Session.Add(StrScrId & "CALLED", "H")

                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf Trim(ToolTxt.Value) = "U" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then

                    Session.Add(StrScrId & "CALLED", "U")

                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            End If

        Catch ex As Exception
            ' A bare Throw re-raises the exception with its original stack trace.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sends the upper-cased text of the txtGetIt box, with this screen's id, the user and the job
    ''' role, to FnGetItCommon. When nothing comes back, focus returns to the box. Otherwise the
    ''' call may open or redirect to the target screen that the returned collection describes.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetItText As String
            Dim CollMenu As Collection
            StrGetItText = Request.Form("txtGetIt").ToUpper
            CollMenu = New Collection
            CollMenu = objUIFunctions.FnGetItCommon(StrGetItText, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(CollMenu) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                ' Set whenever a collection comes back, even if HasValues is False and no
                ' navigation follows.
                Session("BtnTriggered") = "btnGetIt"
                If CollMenu("HasValues") = True Then
                    Dim StrTempHdnPageQryStrVal As String
                    StrTempHdnPageQryStrVal = HdnPageQryStrVal.Value
                    ' Rewrites the hidden value into the target's menu|screen|path|rights layout,
                    ' e.g. "10|25|Main>Review|A". The original is saved first and restored at the
                    ' end.
                    HdnPageQryStrVal.Value = CollMenu("MnuId") + "|"
                    HdnPageQryStrVal.Value += CollMenu("ScreenId") + "|"
                    HdnPageQryStrVal.Value += CollMenu("MenuPath") + "|"
                    HdnPageQryStrVal.Value += CollMenu("AccessRights")
                    ' Builds the target's CALLED entry as acronym, screen type, mode and key
                    ' fields, joined by StrSeperator.
                    Session(CollMenu("ScreenId") & "CALLED") = CollMenu("ScrAcronym") + StrSeperator

                    Session(CollMenu("ScreenId") & "CALLED") += CollMenu("ScrType") + StrSeperator
                    Session(CollMenu("ScreenId") & "CALLED") += CollMenu("Mode") + StrSeperator
                    Session(CollMenu("ScreenId") & "CALLED") += CollMenu("KeyFields")
                    Session(CollMenu("ScreenId") & "PrntTlBarAXN") = CollMenu("Mode")
                    ' When SplitLength is 1 or less, the page always redirects. Above 1, types
                    ' "EV" and "N" open a new window through a startup script instead, and "EV"
                    ' also sets evScrType.
                    If CollMenu("SplitLength") > 1 Then


                        Select Case UCase(CollMenu("ScrType"))

                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", CollMenu("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", CollMenu("PageType"))
                            Case Else
                                Response.Redirect(CollMenu("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(CollMenu("PageType"), False)
                    End If
                    ' Restores this page's own menu/screen/path/rights so later code on this
                    ' request keeps reading the current screen's values.
                    HdnPageQryStrVal.Value = StrTempHdnPageQryStrVal
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Updates every entry whose NAME matches, not just the first one. A Collection item cannot be
    ''' reassigned, so the old INNERTEXT is removed and a new one added under the same key. With
    ''' Append, "AB" plus "C" gives "ABC". Unlike FnRtnColValue, there is no Nothing check, so
    ''' ColnEntVar must already be filled.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try

            Dim intUbound As Integer
            Dim intCounter As Integer
            Dim ItemVal
            intUbound = UBound(ColnEntVar)

            For intCounter = 0 To intUbound
                If ColnEntVar(intCounter).Item("NAME") = ItemName Then
                    ItemVal = ColnEntVar(intCounter).Item("INNERTEXT")
                    ColnEntVar(intCounter).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(intCounter).Add(ItemVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intCounter).Add(ItemValue, "INNERTEXT")
                    End If

                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when there is no
    ''' match or when ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try

            Dim intUbound As Integer
            Dim intCounter As Integer
            Dim ItemVal As String
            ItemVal = ""
            If Not IsNothing(ColnEntVar) Then
                intUbound = UBound(ColnEntVar)
                For intCounter = 0 To intUbound
                    If ColnEntVar(intCounter).Item("NAME") = ItemName Then
                        ItemVal = ColnEntVar(intCounter).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return ItemVal
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts the children of the ERRMSG root that have the given element name. XML names are
    ''' case-sensitive, so callers upper-case both the XML and the type name; "BRExceptions" then
    ''' matches any casing. XML without an ERRMSG root makes SelectNodes fail on Nothing.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try

            Dim XDoc As New XmlDocument()
            Dim XNode As XmlNode
            Dim NodeCount As Integer
            XDoc.LoadXml(StrXML)
            XNode = XDoc.SelectSingleNode("ERRMSG")
            NodeCount = XNode.SelectNodes(MsgType).Count
            If NodeCount > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. All
    ''' three children must be present.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim Node As XmlElement
            Node = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = Node("BTNTYPE").InnerText
            StrDefFocus = Node("DEFFOCUS").InnerText
            StrDefEvent = Node("DEFEVENT").InnerText
            Node = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Button type, default focus and default event come from MSGBOXSET when the XML has one.
    ''' Otherwise they are chosen by Action. For "C", "A" or "E" with business-rule exceptions,
    ''' resource text P038 is appended to MSGVALUE and a yes/no dialog is shown with focus on yes
    ''' and default event no. "CN" on a page with a child page shows P039 as a yes/no custom
    ''' message.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try

            Dim StrBtnType As String
            Dim StrDefFocus As String
            Dim StrDefEvent As String
            Dim StrCustomMsg As String
            Dim ScrType As String

            Dim XDoc As New XmlDocument()
            Dim XNode As XmlNode
            Dim LastScript As String
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")

            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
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
                        If blnHasChildPage = True Then
                            StrCustomMsg = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' VB's And does not short-circuit, so MSGVALUE is parsed for every action, not only
            ' "E". An "E" action with an empty MSGVALUE shows no dialog and reloads the data from
            ' the dataset instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and control characters, so the XML message
                ' and custom text can sit inside single-quoted JavaScript literals. Actions not
                ' listed above leave the button strings unset, and they concatenate as empty.
                LastScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & HttpUtility.JavaScriptStringEncode(StrCustomMsg) & "');"

                ' When a "Process" message follows a toolbar action, FnAfterTBaction is appended.
                ' A "Validations" message instead resets ToolTxt to the previous toolbar action
                ' and rebuilds the toolbar.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then

                    ' Comparing the ViewState value to Nothing also treats an empty string as
                    ' missing. In that case the screen type falls back to "Y" when the page has a
                    ' child page and "N" when it does not.
                    If Not Me.ViewState("ScrType") = Nothing Then
                        ScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    LastScript = LastScript & "FnAfterTBaction('" & Trim(ScrType) & "');"

                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ToolTxt.Value = Me.ViewState("PreTBAction")

                    If Not Me.ViewState("ScrType") = Nothing Then
                        ScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"

                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    LastScript = LastScript & "objTB.Build('" & Trim(ScrType) & "');objTB.fnChangeTBBtn('" & Trim(ScrType) & "');"

                End If
                LastScript = LastScript & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", LastScript)
                ' The final message, including any text appended from P038, is kept in ViewState
                ' for later postbacks.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE content followed by value, e.g.
    ''' "Limit crossed." plus the resource text. The prefix always comes from MSGVALUE, whatever
    ''' TagName is. Assigning to InnerXml parses value as markup, so it must be well-formed. A
    ''' missing tag leaves myelement as Nothing and the assignment fails.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDOC As New XmlDocument
            XDOC.LoadXml(XMLStr)
            Dim myelement As XmlElement
            myelement = XDOC.GetElementsByTagName(TagName).Item(0)
            myelement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDOC.InnerXml
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner markup of the first element with that name anywhere in the document, or ""
    ''' when there is none. Nested markup is returned as-is, not as plain text.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim objXMLDoc As New XmlDocument


            objXMLDoc.LoadXml(Str)
            Dim XNodeList As XmlNodeList
            XNodeList = objXMLDoc.GetElementsByTagName(TagName)
            If XNodeList.Count > 0 Then
                Return XNodeList.Item(0).InnerXml
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Uses a 1-based position: for "10|25|P|A", position 2 gives "25" and position 5 gives "". An
    ''' empty Value splits into one empty item, so position 1 gives "". Position 0 passes the length
    ''' check and then indexes -1, which throws.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try

            Dim sHdnPageQryStr(4) As String

            sHdnPageQryStr = Split(Value, "|")
            If sHdnPageQryStr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return sHdnPageQryStr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Passes the session's UNQID as the user id and returns whatever array FnGetUnAuthorizedId on
    ''' objUIFunctions produces.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strArrReturn(2) As String
            Dim strUserId As String
            strUserId = Session("UNQID")
            strArrReturn = objUIFunctions.FnGetUnAuthorizedId(strUserId, ScrId, KeyFields)
            Return strArrReturn
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
