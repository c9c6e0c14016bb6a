' This code runs a page's toolbar modes and its message box, using a pipe-delimited hidden value,
' an entity array and an XML message string. HdnPageQryStrVal holds menu, screen, path and rights,
' which FnRetPageHdnVal splits for building redirect query strings and keying session entries.
' ColnEntVar is an array of keyed collections that FnRtnColValue reads and FnChangeColValues
' rewrites. The toolbar and GetIt handlers switch the operation tag, then either redirect or run
' the action in place. FnShowMsgPage turns StrRtnErrMsg, an ERRMSG XML document, into a startup
' script call to FnDispMsg whose buttons depend on the action code.
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Imports System.Collections.Generic

Imports System.Web
Imports System.Web.Services
Imports System.Xml
Imports System.Diagnostics


Imports System.Web.UI


Imports System.Net.Mail
Imports System.Math




Imports THEMEPROCBSFRW.FRW.TTDAL


Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page


#Region "Page Variable Declaration"

    ' In case the screen has a Child page this is to be set as True otherwise False 
    ' Case 1: If True then there will be two windows to be operated the the parent one
    '         be this screen and the child one will have screen id with;ACR::001;;ACR
    'Case 2: If False then there will be only one window and all these operations will 
    '        result from this screen

#End Region
#Region "Function  to open for CBC, CBH, CBU "

    ''' <summary>
    ''' Chooses the mode from ToolTxt, not Action: G, H or U, which are audited as GetDraft, History
    ''' and GetUnauthorised; any other value does nothing. The three branches differ only in the
    ''' mode letter and the procedure they run.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            If ToolTxt.Value.Trim = "G" Then
                ' When this is called again after a message box, the audit row is skipped so one
                ' user action is not logged twice.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' From view mode ("V"), the new mode is recorded under the screen id plus "CALLED"
                ' and the page redirects to StrAddPageName; in any other mode the action runs on
                ' this page.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' These calls come after the tag change, so the copies they save carry the new
                    ' mode.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' A child page gets CHILD=YES added to the query string so the target opens in
                    ' child-window mode; otherwise the same parameters are sent without it.
                    If IsChildPage Then
                        ' Passing False to Redirect lets the request finish normally instead of
                        ' aborting the thread, so the Try block does not see a
                        ' ThreadAbortException.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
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

#End Region
#Region "Function for GetIt"
    ''' <summary>
    ''' Jumps to another screen from the code typed in txtGetIt, uppercased before lookup. A Nothing
    ''' result from the common lookup just puts focus back on the box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim ColGetIt As Collection
            Dim StrGetIt As String = Request.Form("txtGetIt").ToUpper
            ColGetIt = New Collection
            ColGetIt = objUIFunctions.FnGetItCommon(StrGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            Dim StrPrevQryStrVal As String
            If IsNothing(ColGetIt) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            ' HasValues is compared with -1, the numeric value of True in VB.
            Session("BtnTriggered") = "btnGetIt"
            If ColGetIt("HasValues") = -1 Then
                ' The hidden value is briefly replaced by the target's menu|screen|path|rights and
                ' restored at the end, so this page's own value is unchanged after the redirect or
                ' script is registered.
                StrPrevQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = ColGetIt("MnuId") + "|"
                HdnPageQryStrVal.Value += ColGetIt("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColGetIt("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColGetIt("AccessRights")
                ' Builds the target's "CALLED" entry as acronym, screen type, mode and key fields
                ' joined by StrSeperator, for the target screen to read.
                Session(ColGetIt("ScreenId") & "CALLED") = ColGetIt("ScrAcronym") + StrSeperator
                Session(ColGetIt("ScreenId") & "CALLED") += ColGetIt("ScrType") + StrSeperator
                Session(ColGetIt("ScreenId") & "CALLED") += ColGetIt("Mode") + StrSeperator
                Session(ColGetIt("ScreenId") & "CALLED") += ColGetIt("KeyFields")
                Session(ColGetIt("ScreenId") & "PrntTlBarAXN") = ColGetIt("Mode")
                ' With SplitLength above 1, types EV and N open a new window through a startup
                ' script, and EV also sets evScrType; every other type, or a SplitLength of 1 or
                ' less, redirects in the same window.
                If ColGetIt("SplitLength") > 1 Then
                    Select Case UCase(ColGetIt("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColGetIt("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColGetIt("PageType"))
                        Case Else
                            Response.Redirect(ColGetIt("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColGetIt("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrPrevQryStrVal
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Public Function use to change and return the collection value of child page"
    ''' <summary>
    ''' Replaces the INNERTEXT of every entry whose NAME matches; no match leaves the array
    ''' unchanged.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try


            Dim CntEntCol As Integer
            ' UBound gives the last index, so the loop covers every entry including the last.
            CntEntCol = UBound(ColnEntVar)
            Dim InnerNameVal As Object
            For Intcount As Integer = 0 To CntEntCol

                If ColnEntVar(Intcount).Item("NAME") = ItemName Then
                    InnerNameVal = ColnEntVar(Intcount).Item("INNERTEXT")
                    ' A Collection item cannot be overwritten in place, so the old value is
                    ' removed and a new one is added under the same key. With Append, an existing
                    ' "AB" plus ItemValue "C" becomes "ABC".
                    ColnEntVar(Intcount).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(Intcount).Add(InnerNameVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(Intcount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next Intcount
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Public function use to return the collection value"
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or "" when the array is Nothing
    ''' or no name matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Dim CntEntCol As Integer
                CntEntCol = UBound(ColnEntVar)

                For Intcount As Integer = 0 To CntEntCol
                    If ColnEntVar(Intcount).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(Intcount).Item("INNERTEXT")
                        Exit For
                    End If
                Next Intcount
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "function use to check the respose message type "
    ''' <summary>
    ''' Reports whether the ERRMSG root has at least one child element named MsgType; otherwise the
    ''' function falls through and returns the Boolean default, False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XNode As XmlNode
        Dim IntCount As Integer
        Try
            Dim Xdoc As New XmlDocument
            Xdoc.LoadXml(StrXML)
            XNode = Xdoc.SelectSingleNode("ERRMSG")
            ' Element names are case-sensitive in XML, so callers uppercase both the XML and the
            ' name, for example looking up "BREXCEPTIONS" in the uppercased text.
            IntCount = XNode.SelectNodes(MsgType).Count
            If IntCount > 0 Then Return True
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "function use to set the ButtonType,DefFocus,DefEvent"
    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the three ByRef strings. A
    ''' missing child element causes an exception when InnerText is read, and it is rethrown.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try

            Dim XNode As XmlElement
            XNode = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")

            StrBtnType = XNode("BTNTYPE").InnerText
            StrDefFocus = XNode("DEFFOCUS").InnerText
            StrDefEvent = XNode("DEFEVENT").InnerText
            XNode = Nothing
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "function use to return and display the return message "
    ''' <summary>
    ''' Picks the message box buttons, default focus and default event, then registers a script that
    ''' shows StrRtnErrMsg. Settings carried in the XML take priority over the defaults chosen by
    ''' action code.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrBtnType As String
        Dim StrDefFocus As String
        Dim StrDefEvent As String
        Dim StrChildMsg As String
        Dim blnIsMsgExist As Boolean
        Try
            Dim Xdoc As New XmlDocument

            Xdoc.LoadXml(StrRtnErrMsg)
            Dim XNode As XmlNode
            XNode = Xdoc.SelectSingleNode("ERRMSG")
            Dim StrMessage As String

            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(Xdoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action

                    ' Fetch and view style actions only inform the user, so they get a single OK
                    ' button.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"

                    Case "C", "A", "E"


                        ' For C, A and E, business-rule exceptions turn the box into a yes/no
                        ' question; the resource text is appended to the existing MSGVALUE before
                        ' display.
                        blnIsMsgExist = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If blnIsMsgExist Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    ' For CN, a page with a child gets a yes/no box and a second resource text
                    ' passed as the child message; without a child it is a plain OK.
                    Case "CN"

                        'MSGCONFIRM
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
            ' An edit (E) with an empty MSGVALUE shows nothing, reloads from the dataset and exits
            ' before StrRtnErrMsg is saved to ViewState.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            Else
                ' The message is escaped with JavaScriptStringEncode so quotes or line breaks in
                ' it cannot break the generated string literal.
                StrMessage = "<SCRIPT language='javascript'>FnDispMsg('\" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrChildMsg & "');"
                ' The script type comes from ViewState, then "Y" if the page has a child, else
                ' "N"; it is stored in HdnScrType and passed to the client call.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    Dim strScrtyp As String
                    If ViewState("ScrType") <> Nothing Then
                        strScrtyp = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        strScrtyp = "Y"
                    Else
                        strScrtyp = "N"
                    End If
                    HdnScrType.Value = Trim(strScrtyp)
                    StrMessage = StrMessage & "FnAfterTBaction('" & Trim(strScrtyp) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ToolTxt.Value = ViewState("PreTBAction")
                    Dim strScrtyp As String
                    If ViewState("ScrType") <> Nothing Then
                        strScrtyp = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        strScrtyp = "Y"
                    Else
                        strScrtyp = "N"
                    End If
                    HdnScrType.Value = Trim(strScrtyp)
                    StrMessage = StrMessage & "objTB.Build('" & Trim(strScrtyp) & "');objTB.fnChangeTBBtn('" & Trim(strScrtyp) & "');"
                End If
                StrMessage = StrMessage & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrMessage)
            End If 'If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
            ' The final message text, including any appended resource text, is kept in ViewState
            ' for later postbacks.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Set Value of the Tag within XML String"
    ''' <summary>
    ''' Takes the first element named TagName and sets its content to the current MSGVALUE text
    ''' followed by value, then returns the whole document. Called with "MSGVALUE", this appends
    ''' value to the message.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try

            Dim Xdoc As New XmlDocument
            Xdoc.LoadXml(XMLStr)

            Dim xNode As XmlElement = CType(Xdoc.GetElementsByTagName(TagName).Item(0), XmlElement)
            ' InnerXml is assigned, so markup in value is parsed as XML rather than escaped as
            ' text.
            xNode.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value

            Return Xdoc.InnerXml
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Get the Tag Value within XML String"
    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when none exists; malformed input makes LoadXml throw, and that is rethrown.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim Xdoc As New XmlDocument
            Xdoc.LoadXml(Str)

            Dim TagNodes As XmlNodeList = Xdoc.GetElementsByTagName(TagName)
            If TagNodes.Count > 0 Then
                Return TagNodes(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Seperte String With Pipelines"
    ''' <summary>
    ''' Returns a 1-based field of a pipe-delimited string. For "M1|S2|P|RW", position 2 gives "S2",
    ''' and position 5 gives "" because Split yields only 4 parts.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim filedsarray(4) As String
        Try


            ' Split replaces the four-slot array declared above, so its size does not limit how
            ' many fields are accepted.
            filedsarray = Split(Value, "|")
            If filedsarray.Length >= (ForMenuOrScreenOrPathOrRights) Then
                Return filedsarray((ForMenuOrScreenOrPathOrRights) - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Call the Common Getid function for UnAuthorised ID"
    ''' <summary>
    ''' Passes the session's UNQID, the screen id and the key fields to the common lookup and
    ''' returns the array it produces unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strRetFldVal(2) As String

            Dim StrUNQID As String = Session("UNQID")
            strRetFldVal = objUIFunctions.FnGetUnAuthorizedId(StrUNQID, ScrId, KeyFields)
            Return strRetFldVal
        Catch
            Throw
        End Try
    End Function
#End Region
End Class
