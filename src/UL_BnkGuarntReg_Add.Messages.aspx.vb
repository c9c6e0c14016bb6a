Imports System.Xml
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_BnkGuarntReg_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the Get Draft (G), History (H) and Get Unauthorised (U) toolbar buttons, chosen by
    ''' ToolTxt. Each button writes an audit row unless blnFrmShowMsg is set. The three branches
    ''' differ only in the letter and the action procedure they call.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim PgMnuId As String = ""
            Dim PgScrId As String = ""
            Dim PgMnuPath As String = ""
            Dim PgAccRit As String = ""

            PgMnuId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            PgScrId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            PgMnuPath = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            PgAccRit = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            '**********  Audit Trail ********
            If ToolTxt.Value.Trim() = "G" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' From View mode, the screen is reopened on StrAddPageName instead of running the
                ' action here. The request letter goes into "<screenId>CALLED", and the state is
                ' saved to Session before redirecting so the add page can read it.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "G")

                    Call FnChangeColValues("evOprtnTag", "G")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Redirect with False does not end the response, so the rest of the
                        ' request still runs. Child pages also pass CHILD=YES.
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' When not in View mode, the action runs on this page. The updated state is
                    ' saved to Session afterwards.
                    Call FnChangeColValues("evOprtnTag", "G")
                    Call ProcGetDraftAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "H")

                    Call FnChangeColValues("evOprtnTag", "H")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Call FnChangeColValues("evOprtnTag", "H")
                    Call ProcGetHistoryAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(PgScrId & "CALLED", "U")

                    Call FnChangeColValues("evOprtnTag", "U")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & PgAccRit & "&MID=" & PgMnuId & "&SCR=" & PgScrId & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Call FnChangeColValues("evOprtnTag", "U")
                    Call ProcGetUnauthorised()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Jumps to the screen code typed in txtGetIt, which is upper-cased first. If the lookup
    ''' returns Nothing, focus goes back to the text box and nothing else happens.
    ''' </summary>
    Private Function FnGetIt()

        Try
            Dim strToolTxt As String = Request.Form("txtGetIt").ToUpper()
            Dim ObjCol As New Collection


            ObjCol = objUIFunctions.FnGetItCommon(strToolTxt, FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(ObjCol) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"

            If ObjCol("HasValues") = -1 Then
                Dim strHdnPageQry As String = Me.HdnPageQryStrVal.Value
                Me.HdnPageQryStrVal.Value = ObjCol("MnuId") + "|"
                Me.HdnPageQryStrVal.Value += ObjCol("ScreenId") + "|"
                Me.HdnPageQryStrVal.Value += ObjCol("MenuPath") + "|"

                Me.HdnPageQryStrVal.Value += ObjCol("AccessRights")
                ' "<targetScreenId>CALLED" holds the acronym, screen type, mode and key fields,
                ' joined with StrSeperator. The mode is also stored as the target's parent toolbar
                ' action.
                Session.Item(ObjCol("ScreenId") & "CALLED") = ObjCol("ScrAcronym") + StrSeperator
                Session.Item(ObjCol("ScreenId") & "CALLED") += ObjCol("ScrType") + StrSeperator
                Session.Item(ObjCol("ScreenId") & "CALLED") += ObjCol("Mode") + StrSeperator
                Session.Item(ObjCol("ScreenId") & "CALLED") += ObjCol("KeyFields")

                Session.Item(ObjCol("ScreenId") & "PrntTlBarAXN") = ObjCol("Mode")

                ' When SplitLength is over 1, screen types EV and N are opened by registering
                ' PageType as client script. Other screen types are redirected to, with PageType
                ' used as the URL.
                If ObjCol("SplitLength") > 1 Then
                    Select Case UCase(ObjCol("ScrType"))
                        Case "EV"
                            Session.Item("evScrType") = "EV"
                            Call RegisterStartupScript("OpenNewWindow", ObjCol("PageType"))
                        Case "N"
                            Call RegisterStartupScript("OpenNewWindow", ObjCol("PageType"))
                        Case Else
                            Response.Redirect(ObjCol("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ObjCol("PageType"), False)
                End If
                Me.HdnPageQryStrVal.Value = strHdnPageQry

            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Sets the INNERTEXT of every entry whose NAME equals ItemName. With Append, the new value is
    ''' added to the old one, for example "G" followed by "1" gives "G1". If no name matches,
    ''' nothing changes.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try


            Dim i As Integer
            Dim storedInnerText
            Dim Icount As Integer = UBound(ColnEntVar)
            For i = 0 To Icount
                If ColnEntVar(i)("NAME") = ItemName Then
                    storedInnerText = ColnEntVar(i)("INNERTEXT")
                    ' Collection items cannot be replaced by key, so the old value is removed and
                    ' a new one added under the same "INNERTEXT" key.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(storedInnerText + ItemValue, "INNERTEXT")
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
    ''' Returns the INNERTEXT of the first entry named ItemName. It returns "" when the collection
    ''' is Nothing or no name matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try


            Dim Value As String = ""
            Dim i As Integer
            If Not IsNothing(ColnEntVar) Then
                Dim Icount As Integer = UBound(ColnEntVar)
                For i = 0 To Icount
                    If ColnEntVar(i)("NAME") = ItemName Then
                        Value = ColnEntVar(i)("INNERTEXT")

                        Exit For

                    End If

                Next
            End If
            Return Value
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the ERRMSG root has any child element named MsgType. Callers upper-case both
    ''' the XML and the type, so the match ignores case. When there is no match, the function falls
    ''' through and returns False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean

        Try
            Dim xml As XmlDocument
            Dim Root As XmlNode
            Dim Count As Integer
            Dim Msg As System.Xml.XmlNode
            xml = New XmlDocument
            xml.LoadXml(StrXML)
            Root = xml.SelectSingleNode("ERRMSG")

            Count = Root.SelectNodes(MsgType).Count
            If Count > 0 Then Return True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the MSGBOXSET settings (button type, default focus and default event) into the three
    ''' ByRef arguments.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)

        Try


            Dim Root As XmlNode
            Dim OutNode As XmlElement

            Root = XDoc.SelectSingleNode("ERRMSG")
            OutNode = Root.Item("MSGBOXSET")
            StrBtnType = OutNode.Item("BTNTYPE").InnerText
            StrDefFocus = OutNode.Item("DEFFOCUS").InnerText
            StrDefEvent = OutNode.Item("DEFEVENT").InnerText
            OutNode = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Shows the pending error or message XML in StrRtnErrMsg through the client FnDispMsg. Button
    ''' settings come from MSGBOXSET when the XML has one; otherwise they are chosen from the
    ''' toolbar action.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try


            Dim RootScript As String
            Dim BtnTypeSetting, BtnFocusSetting, BtnEventSetting As String
            Dim StrChildMsg As String
            Dim xml As XmlDocument
            Dim Root As XmlNode
            xml = New XmlDocument
            xml.LoadXml(StrRtnErrMsg)
            Root = xml.SelectSingleNode("ERRMSG")

            '--If Button Type & Default Focus & Default Action is Implemeted
            If Root.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(xml, BtnTypeSetting, BtnFocusSetting, BtnEventSetting)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        '-- F = Field Level
                        '-- V = Validation
                        '-- D = BR Warning & Error
                        '-- N = New
                        '-- M = Modify
                        '-- R = Refresh
                        '-- H = History
                        '-- G = Get Draft
                        '-- U = Get Unauthorised
                        BtnTypeSetting = "ok"
                        BtnFocusSetting = "ok"
                        BtnEventSetting = "ok"
                    ' For Close, Authorise and Delete, BR exceptions turn the dialog into a yes/no
                    ' question. A resource message is added to MSGVALUE, and "no" is the default
                    ' event.
                    Case "C", "A", "E"
                        '-- C = Close
                        '-- A = Authorise
                        '-- E = Delete
                        '--If any BR Exceptions to be asked before authorization
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            BtnTypeSetting = "yesno"
                            BtnFocusSetting = "yes"
                            BtnEventSetting = "no"
                        Else
                            BtnTypeSetting = "ok"
                            BtnFocusSetting = "ok"
                            BtnEventSetting = "ok"
                        End If
                    ' CN asks a yes/no question with an extra child-page message, but only when
                    ' the screen has a child page.
                    Case "CN"
                        'Child Screen Has New Page To Add (This condition should be bottom-most else part should come at up)
                        If blnHasChildPage = True Then
                            StrChildMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            BtnTypeSetting = "yesno"
                            BtnFocusSetting = "yes"
                            BtnEventSetting = "yes"
                        Else
                            BtnTypeSetting = "ok"
                            BtnFocusSetting = "ok"
                            BtnEventSetting = "ok"
                        End If
                End Select
            End If

            ' A Delete with no message text shows no dialog. The record is reloaded from the
            ' dataset and the function returns before any script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
                Exit Function
            End If

            ' StrRtnErrMsg and the child message are JavaScript-string-encoded because they are
            ' placed inside quoted script literals.
            RootScript = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + BtnTypeSetting + "', 'Alert',true,'" + BtnFocusSetting + "','" + BtnEventSetting + "','" + HttpUtility.JavaScriptStringEncode(StrChildMsg) + "');"


            'For Enabling The Toolbar
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then

                ' The screen type is taken from ViewState when it is set. Otherwise it is "Y" when
                ' the screen has a child page and "N" when it does not.
                Dim ScrType As String
                If Me.ViewState("ScrType") <> Nothing Then
                    ScrType = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        ScrType = "Y"
                    Else
                        ScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(ScrType)
                RootScript = RootScript & "FnAfterTBaction('" & Trim(ScrType) & "');"

                '--To Disable the Toolbar
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                ' When there are validation errors, the toolbar text goes back to the previous
                ' action and the client toolbar is rebuilt for that screen type.
                ToolTxt.Value = ViewState("PreTBAction")
                Dim ScrType As String
                If Me.ViewState("ScrType") <> Nothing Then
                    ScrType = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage = True Then
                        ScrType = "Y"
                    Else
                        ScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(ScrType)
                RootScript = RootScript & "objTB.Build('" & Trim(ScrType) & "');" & "objTB.fnChangeTBBtn('" & Trim(ScrType) & "');"
            End If


            RootScript = RootScript & "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", RootScript)
            ' The message XML is kept in ViewState so that btnHdnErrMsg_ServerClick can check its
            ' message types when the user answers.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg


        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the inner XML of the first TagName element to the current MSGVALUE content followed by
    ''' value. With TagName "MSGVALUE", as FnShowMsgPage calls it, this appends value to the message
    ''' text.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String

        Try
            Dim xml As XmlDocument
            Dim Elmt As XmlElement

            xml = New XmlDocument

            xml.LoadXml(XMLStr)

            Elmt = xml.GetElementsByTagName(TagName).Item(0)
            Elmt.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value

            Return xml.InnerXml 'returning the updated XMLstring
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns the inner XML of the first TagName element, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try


            Dim xmlDoc As XmlDocument
            Dim xmlNodeList As XmlNodeList
            xmlDoc = New XmlDocument
            xmlDoc.LoadXml(Str)
            xmlNodeList = xmlDoc.GetElementsByTagName(TagName)

            If xmlNodeList.Count > 0 Then Return xmlNodeList(0).InnerXml
            Return ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' HdnPageQryStrVal holds "menuId|screenId|menuPath|accessRights", and this returns the part at
    ''' a 1-based position. For example, "M1|S1|P|R" with 2 gives "S1", and a position past the last
    ''' part gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try


            Dim StrArr(4) As String
            StrArr = Split(Value, "|")
            If StrArr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrArr(ForMenuOrScreenOrPathOrRights - 1)
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks up the unauthorised record id for a screen and its key fields, passing the UNQID value
    ''' from Session, and returns the array that objUIFunctions produces.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim ArrCol() As String
        Dim UNQID As String

        Try
            ReDim ArrCol(2)
            UNQID = Session("UNQID")
            ArrCol = objUIFunctions.FnGetUnAuthorizedId(UNQID, ScrId, KeyFields)
            Return ArrCol
        Catch
            Throw
        End Try
    End Function

End Class
