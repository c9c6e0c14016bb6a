Imports System.Xml
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Web.HttpServerUtility
Imports System.Drawing
Imports System.Web.UI.Page
Imports System.Web.HttpRequest
Imports System.Web.HttpResponse
Imports System.Web.UI.Control
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls.HtmlControl
Imports System.Web.SessionState.HttpSessionState
Imports System.Web.SessionState
Imports System.Web.Security.FormsAuthentication
Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

#End Region

#Region "Toolbar Actions"
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrPgmMnuId As String
            Dim StrScrId As String
            Dim StrPgmAcr As String
            Dim StrPgmMpnPth As String

            ' The hidden field holds pipe-separated segments read by 1-based position, in the
            ' order FnGetIt writes them: menu id, screen id, menu path, then the fourth segment,
            ' which is sent as ACR. Example: "M1|S2|P3|R4" yields M1, S2, P3 and R4.
            StrPgmMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrPgmMpnPth = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrPgmAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' The branch is chosen by the toolbar hidden field, not by the Action argument. The G,
            ' H and U branches follow the same pattern: audit, then either hand off to the add
            ' page or run the action in place.
            If ToolTxt.Value.Trim = "G" Then

                ' Calls coming from the message-display path pass blnFrmShowMsg = True, so the
                ' same toolbar click is not audited twice.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetDraft")
                End If

                ' When the operation tag is "V", the action is not run here. The requested code is
                ' stored in session under the screen id plus "CALLED", and the browser is
                ' redirected to the add page.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    ' The tag is changed before the storage and session copies are made, so the
                    ' saved state already carries the new operation code.
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        ' Passing False to Redirect does not end the response, so no
                        ' ThreadAbortException reaches the Catch. Execution falls out of the
                        ' method normally. With "M1|S2|P3|R4" the target is
                        ' StrAddPageName?ACR=R4&MID=M1&SCR=S2&MPT=P3&SCRTYP=..., and &CHILD=YES is
                        ' added for child pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    ' In place, the tag is set first so the draft fetch runs under "G". Storage is
                    ' refreshed afterwards so it holds the fetched values.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then

                ' Same pattern as G and H, with the tag, session code and audit label for
                ' unauthorised records.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrPgmAcr & "&MID=" & StrPgmMnuId & "&SCR=" & StrScrId & "&MPT=" & StrPgmMpnPth & "&SCRTYP=" & StrScrType, False)
                    End If

                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If

        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact. The same
            ' catch-and-rethrow wrapper is used by every method here.
            Throw
        End Try
    End Function


#End Region


#Region "Class Functions"

    Private Function FnGetIt()
        Try

            Dim StrSelQuery As String
            Dim ObjDs As Collection

            ' The post must contain txtGetIt, because ToUpper is called on the value directly. The
            ' search text is upper-cased before lookup.
            StrSelQuery = Request.Form("txtGetIt").ToUpper
            ObjDs = New Collection

            ObjDs = objUIFunctions.FnGetItCommon(StrSelQuery, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result means there is nothing to open. Focus goes back to the search box
            ' and the page stays as it is.
            If IsNothing(ObjDs) Then
                SetFocus("txtGetIt")
                Exit Function
            End If

            Session("BtnTriggered") = "btnGetIt"

            ' -1 is the numeric value of True in VB, so this checks that the lookup found a target
            ' screen.
            If ObjDs.Item("HasValues") = -1 Then
                Dim currMpn As String
                ' The page's own menu|screen|path|rights string is saved here. It is overwritten
                ' with the target screen's values and restored at the end of this block, so this
                ' page keeps its own values.
                currMpn = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = ObjDs("MnuId") + "|"
                HdnPageQryStrVal.Value += ObjDs("ScreenId") + "|"
                HdnPageQryStrVal.Value += ObjDs("MenuPath") + "|"
                HdnPageQryStrVal.Value += ObjDs("AccessRights")
                ' The session entry for the target screen is built as acronym, type, mode and key
                ' fields, joined by StrSeperator. Example: "ACR" & sep & "EV" & sep & "A" & sep &
                ' "K1".
                Session.Item(ObjDs("ScreenId") & "CALLED") = ObjDs("ScrAcronym") + StrSeperator

                Session.Item(ObjDs("ScreenId") & "CALLED") += ObjDs("ScrType") + StrSeperator
                Session.Item(ObjDs("ScreenId") & "CALLED") += ObjDs("Mode") + StrSeperator
                Session.Item(ObjDs("ScreenId") & "CALLED") += ObjDs("KeyFields")
                Session.Item(ObjDs("ScreenId") & "PrntTlBarAXN") = ObjDs("Mode")
                ' When SplitLength is above 1 and the type is EV or N, PageType is registered as
                ' startup script. Every other case uses PageType as a redirect URL. Only the EV
                ' case also sets the session screen type.
                If ObjDs("SplitLength") > 1 Then
                    Select Case UCase(ObjDs("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ObjDs("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ObjDs("PageType"))
                        Case Else
                            Response.Redirect(ObjDs("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ObjDs("PageType"), False)
                End If
                HdnPageQryStrVal.Value = currMpn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ColnEntVar is an array of Collections, each keyed "NAME" and "INNERTEXT". It must not be
    ''' Nothing, since UBound is called without a check. The loop does not stop at the first hit, so
    ''' every entry with a matching name is updated. A name with no match changes nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, _
                                   ByVal ItemValue As String, _
                                   Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            Dim c As Integer
            Dim TmpVal
            c = UBound(ColnEntVar)
            For i = 0 To c
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    TmpVal = ColnEntVar(i).Item("INNERTEXT")
                    ' A Collection item cannot be reassigned, so the value is removed and re-added
                    ' under the same key. With Append, "AB" plus "C" becomes "ABC".
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(TmpVal + ItemValue, "INNERTEXT")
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
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when there is no
    ''' match or the array is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim i As Integer
            Dim c As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                c = UBound(ColnEntVar)
                For i = 0 To c
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The root must be ERRMSG, or Node is Nothing and SelectNodes throws. Only direct children
    ''' named MsgType are counted. Callers upper-case both the XML and the name, so matching is on
    ''' upper-case tags. With no such child, the function ends without a Return and gives False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, _
                                     ByVal MsgType As String) As Boolean

        Dim XDoc As XmlDocument
        Dim Node As XmlNode
        Dim IntMsgCount As Integer

        Try
            XDoc = New XmlDocument()
            XDoc.LoadXml(StrXML)
            Node = XDoc.SelectSingleNode("ERRMSG")

            IntMsgCount = Node.SelectNodes(MsgType).Count
            If IntMsgCount > 0 Then Return (True)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts of ERRMSG/MSGBOXSET into the three ByRef
    ''' arguments. All three child elements must exist.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim Node As XmlElement

            Node = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = Node.Item("BTNTYPE").InnerText 'Btn Config
            StrDefFocus = Node.Item("DEFFOCUS").InnerText 'Default Focus
            StrDefEvent = Node.Item("DEFEVENT").InnerText 'Default Event
            Node = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The message XML comes from the StrRtnErrMsg field and may be changed here. A MSGBOXSET
    ''' element in the message overrides the action-based button choice.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrRtnXML As String
            Dim StrDefEvent As String, StrDefFocus As String, StrTempMsg As String, StrBtnTyp As String

            Dim ErrDoc As XmlDocument
            Dim ErrNode As XmlNode

            ErrDoc = New XmlDocument()
            ErrDoc.LoadXml(StrRtnErrMsg)

            ErrNode = ErrDoc.SelectSingleNode("ERRMSG")

            If ErrNode.SelectNodes("MSGBOXSET").Count > 0 Then 'if customized message box exist
                FnMsgBoxSettings(ErrDoc, StrBtnTyp, StrDefFocus, StrDefEvent) ' customized buttons, events ..
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnTyp = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                    ' For C, A and E, a BRExceptions message gets resource P038 appended to its
                    ' MSGVALUE. It is shown as yes/no with focus on yes and "no" as the default
                    ' event. Other messages get a plain ok box.
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnTyp = "yesno" : StrDefFocus = "yes" : StrDefEvent = "no"
                        Else
                            StrBtnTyp = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                        End If
                    Case "CN"
                        ' For CN with a child page, resource P039 is passed separately as the last
                        ' FnDispMsg argument rather than merged into the XML. Actions matching no
                        ' case leave the button strings Nothing, which concatenate as "".
                        If blnHasChildPage Then
                            StrTempMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnTyp = "yesno" : StrDefFocus = "yes" : StrDefEvent = "yes"
                        Else
                            StrBtnTyp = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                        End If
                End Select
            End If

            ' This check runs after any P038 append. An E action whose MSGVALUE is missing or
            ' empty shows no box and calls FnRetriveFromDs instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then FnRetriveFromDs() : Exit Function


            Dim StrScript As String
            ' JavaScriptStringEncode escapes quotes and line breaks, so the XML can sit inside the
            ' single-quoted JavaScript literal.
            StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnTyp & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & HttpUtility.JavaScriptStringEncode(StrTempMsg) & "');" '"ok" to get default event from custmized messagebox 
            ' A Process message after a toolbar action takes precedence over Validations. The
            ' screen type comes from ViewState if present, otherwise "Y" for a child page,
            ' otherwise "N".
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then

                Dim StrTempMnuScrTyp As String

                If Me.ViewState("ScrType") <> Nothing Then
                    StrTempMnuScrTyp = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrTempMnuScrTyp = "Y"
                Else
                    StrTempMnuScrTyp = "N"
                End If

                HdnScrType.Value = Trim(StrTempMnuScrTyp)
                StrScript = StrScript + "FnAfterTBaction('" & Trim(StrTempMnuScrTyp) & "');"

            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then

                Dim StrTempMnuScrTyp As String

                ' On validation messages the toolbar field is set back to the action saved in
                ' ViewState as PreTBAction. The toolbar is then rebuilt for the same screen type.
                ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    StrTempMnuScrTyp = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrTempMnuScrTyp = "Y"
                Else
                    StrTempMnuScrTyp = "N"
                End If

                HdnScrType.Value = Trim(StrTempMnuScrTyp)
                StrScript = StrScript + "objTB.Build('" & Trim(StrTempMnuScrTyp) & "');" + _
                                       "objTB.fnChangeTBBtn('" & Trim(StrTempMnuScrTyp) & "');"
            End If
            StrScript = StrScript + "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrScript)
            ' The final message, including any appended resource text, is kept in ViewState for
            ' the next postback.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The new content is always the current MSGVALUE text followed by value, whatever TagName is.
    ''' Called with MSGVALUE, as above, it appends. The value is set as InnerXml, so it is parsed as
    ''' markup. The first TagName element must exist. The whole document is returned as a string.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim ErrDoc As XmlDocument
            Dim ErrElm As XmlElement

            ErrDoc = New XmlDocument
            ErrDoc.LoadXml(XMLStr)
            ErrElm = ErrDoc.GetElementsByTagName(TagName).Item(0)
            ErrElm.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return ErrDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim ErrDoc As XmlDocument
            Dim ErrElmLst As XmlNodeList

            ErrDoc = New XmlDocument
            ErrDoc.LoadXml(Str)
            ErrElmLst = ErrDoc.GetElementsByTagName(TagName)
            If ErrElmLst.Count > 0 Then
                Return ErrElmLst(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The position is 1-based and must be at least 1. Example: "M1|S2|P3|R4" with position 2 gives
    ''' "S2", and position 5 gives "" because only four segments exist. An empty Value splits into
    ''' one empty segment, so position 1 gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArr(4) As String

            StrArr = Split(Value, "|")
            If StrArr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session UNQID with the screen id and key fields to objUIFunctions and returns its
    ''' array as received.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim ArrRt(2) As String
            Dim StrUnqId As String

            StrUnqId = Session("UNQID")

            ArrRt = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            Return ArrRt
        Catch
            Throw
        End Try
    End Function


#End Region

End Class
