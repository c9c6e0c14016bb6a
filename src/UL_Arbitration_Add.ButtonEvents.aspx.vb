' Server-side click handlers for one page class, driven mostly by hidden buttons that client
' script posts back, plus Unload cleanup and eight address buttons. The hidden-button handlers
' pass toolbar codes, message-box answers and field data to shared helpers defined elsewhere in
' the class. They coordinate through ViewState keys (IsFromEvent, PreTBAction, StrRtnErrMsg,
' IsFromPostBack) and hidden fields (ToolTxt, HdnErrMsgvalue). btnHidden must run before
' btnHdnErrMsg when a message is shown, because it leaves "True#btnHidden" in IsFromEvent for
' btnHdnErrMsg to split and clear. Every handler catches its own exceptions, publishes them,
' stores a localized message in Session("TTErrMsg") and redirects to the shared error page.
Imports System.Web
Imports System.web.UI
Imports System.web.UI.WebControls
Imports System.Resources
Imports System.Xml.XPath
Imports Microsoft.VisualBasic
Imports TTDataAccess
Imports TTTEXT
Imports DAL_INTACCTS
Imports OM_INTACCTS
Imports WELNONOFRW

Partial Public Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs the functions registered for btnHidden's ServerClick through FnUIEventRtnFuncs and
    ''' branches on the result: any value other than "-1" takes the message path, and "-1" takes the
    ''' retrieve-and-navigate path.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try

            Dim orgFnCnt As Object
            Dim NavJS As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            orgFnCnt = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' orgFnCnt is an Object, so this comparison with "-1" is resolved at run time.
            If (orgFnCnt <> "-1") Then
                ' The "True#btnHidden" format is read later by btnHdnErrMsg_ServerClick: it splits
                ' on "#", keeps "True" and returns focus to btnHidden.
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' On this path, the task group is read into dsFlds after the message page is
                ' requested with the current toolbar code.
                FnGetOMTaskGroup(dsFlds)

            Else
                ' Field values are loaded from the dataset before the session values are assigned
                ' from it, so FnAssgnSessValFrmOM sees the refreshed data.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()

                ' A non-empty evOMSplValue column holds script that is registered under the key
                ' "btnHidden" so the browser runs it when the page loads; an empty value registers
                ' nothing.
                If (FnRtnColValue("evOMSplValue") <> "") Then
                    NavJS = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", NavJS)
                End If
            End If
        Catch ex As Exception
            ' This error block appears in every handler in this file: log the exception, build a
            ' message in the current language (strlang), then redirect. Response.Redirect ends the
            ' request, so nothing after it runs.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Handles the hidden GHU button. A message answer of "1" resets both toolbar fields to "Z" and
    ''' restores the previous toolbar state; any other value runs the GHU toolbar action for the
    ''' current ToolTxt code.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            If (HdnErrMsgvalue.Value = "1") Then
                ' ToolTxt and PrevToolTxt are set together so that FnChangeToPreTBAction sees the
                ' current and previous codes as the same value.
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region " BUTTON SERVER EVENTS "
    ''' <summary>
    ''' The BtnTriggered marker is written only after ProcBtnUp returns normally; if ProcBtnUp
    ''' throws, the redirect happens and the marker keeps its old value.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to ProcBtnClose; only the error handling is added here.
    ''' </summary>
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to FnGetIt; only the error handling is added here.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Receives the user's answer to a message box through HdnErrMsgvalue and picks one of three
    ''' paths. Path one is a "Y" answer to a BRExceptions message. Path two is a pending return from
    ''' a postback. Path three restores or cancels the toolbar state.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Try
            Dim blnRtnCode As Boolean = False
            Dim strErrRes As String
            strErrRes = HdnErrMsgvalue.Value
            ' Both operands of And are always evaluated. The override path runs only when the
            ' answer is "Y" and the stored message list contains the BRExceptions type, compared
            ' in upper case.
            If (strErrRes = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions"))) Then
                ' blnAllowOverride stays True for the rest of this request; Page_Unload resets it
                ' to False.
                blnAllowOverride = True
                ' The operation tag is reset to the previous toolbar action before the toolbar
                ' action is replayed with the override flag, so the replay runs under the earlier
                ' mode.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)  '' here setpretbaction come through toolbartxt
                ' Clearing the answer stops a later postback from treating the same "Y" as a new
                ' override.
                HdnErrMsgvalue.Value = ""
            ElseIf (ViewState("IsFromPostBack") = "True") Then
                ProcBtnUp()
                If (IsChildPage = True) Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' The flag is cleared before the session entries are dropped, so a repeat of this
                ' handler does not take this path again.
                ViewState("IsFromPostBack") = "False"
                Dim Rtn As String
                ' The prefix comes from the page's query-string hidden value (second argument 2).
                ' If it returns "P", for example, the entries "PEntColl" and "PDsflds" are
                ' cleared.
                Rtn = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(Rtn & "EntColl") = Nothing
                Session(Rtn & "Dsflds") = Nothing
            Else

                If (Not IsNothing(ViewState("IsFromEvent"))) Then
                    ' A value without "#" yields one part, which is kept as-is. "True#btnHidden"
                    ' yields two parts: "True" is kept and focus goes to the control named in the
                    ' second part. A value with more than two parts matches no case and is left
                    ' unchanged.
                    Dim objBlurString As String() = ViewState("IsFromEvent").Split("#")
                    Select Case objBlurString.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = objBlurString(0)
                        Case 2
                            ViewState("IsFromEvent") = objBlurString(0)
                            SetFocus(objBlurString(1))
                    End Select
                End If
                ' When IsFromEvent is "True", the message came from a btnHidden event. That case
                ' only resets the flag to "False" and leaves the toolbar state alone.
                If (ViewState("IsFromEvent") <> "True") Then
                    ' For toolbar code "C" with a Process message, an "N" answer marks the action
                    ' for cancellation. Any other answer, on a page that has a child page, saves
                    ' the current operation tag and switches the previous action to "M".
                    If ToolTxt.Value = "C" Then
                        If (FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process"))) Then
                            If strErrRes = "N" Then
                                blnRtnCode = True
                            Else
                                If (blnHasChildPage) Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If
                    ' Field values are reloaded from the dataset before any cancel or mode change,
                    ' so the later steps work on current data.
                    FnRetriveFromDs()
                    If blnRtnCode Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If

                    ' This runs after either branch above, so the operation tag and ToolTxt end up
                    ' matching PreTBAction, which may have just been changed to "Z".
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    ' The record is marked as modified before the previous toolbar state is
                    ' restored.
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If

            End If

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Runs at the end of every request. It drops references to helper objects, datasets and
    ''' strings and resets the three Boolean flags to False, so the page instance keeps nothing from
    ''' this request.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = False
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjTHEMEPROCBS = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = False
            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the shared address dialog for the first business address. The hidden field's value is
    ''' passed through FnChangeAttrib first, and the dialog's result is written back into the same
    ''' field.
    ''' </summary>
    Private Sub ADDbusinessaddress_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDbusinessaddress.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnbusiness1.Value = FnChangeAttrib(HDNhdnbusiness1.Value)

            ' For toolbar codes "V", "U" or "H", the read flag becomes "Y" and the dialog receives
            ' it as strtag. For other codes the flag keeps whatever value it already has; it is
            ' not reset.
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnbusineeread1.Value = "Y"
            End If

            ' The script passes argobject (strtag = read flag, str = address value) to
            ' showModalDialog. It then copies the returned object's str property into the hidden
            ' field and returns focus to the button.
            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnbusineeread1').value; argobject.str=document.getElementById('HDNhdnbusiness1').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnbusiness1').value=objAdd.str;document.getElementById('ADDbusinessaddress').focus();</script>")

            ' All eight address handlers register under the same key, "Address". Each postback
            ' fires only one button, so only one script is registered per request.
            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the business address handler, using the first residence address field, its
    ''' read flag and button.
    ''' </summary>
    Private Sub ADDresidenceaddress1_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDresidenceaddress1.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnresidence1.Value = FnChangeAttrib(HDNhdnresidence1.Value)

            ' The read-flag rule is the same here: "V", "U" or "H" sets "Y", and any other code
            ' leaves the flag unchanged.
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnresidenceread1.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnresidenceread1').value; argobject.str=document.getElementById('HDNhdnresidence1').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnresidence1').value=objAdd.str;document.getElementById('ADDresidenceaddress1').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Same dialog sequence for the second business address, using HDNhdnbusinessaddress2 and its
    ''' read flag.
    ''' </summary>
    Private Sub ADDbusinessaddress2_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDbusinessaddress2.ServerClick
        Try
            Dim strShowAddress As String

            ' The value is converted before the dialog script is built, because the script reads
            ' the field from the page after this postback.
            HDNhdnbusinessaddress2.Value = FnChangeAttrib(HDNhdnbusinessaddress2.Value)

            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnbusinessaddressread2.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnbusinessaddressread2').value; argobject.str=document.getElementById('HDNhdnbusinessaddress2').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnbusinessaddress2').value=objAdd.str;document.getElementById('ADDbusinessaddress2').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same dialog sequence for the second residence address field and its read flag.
    ''' </summary>
    Private Sub ADDresidenceaddress2_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDresidenceaddress2.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnresidenceaddress2.Value = FnChangeAttrib(HDNhdnresidenceaddress2.Value)

            ' Only the three listed toolbar codes set the read flag for this field.
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnresidenceaddressread2.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnresidenceaddressread2').value; argobject.str=document.getElementById('HDNhdnresidenceaddress2').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnresidenceaddress2').value=objAdd.str;document.getElementById('ADDresidenceaddress2').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same dialog sequence for the third business address field; the result is written back to
    ''' HDNhdnbusinessaddress3.
    ''' </summary>
    Private Sub ADDbusinessaddress3_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDbusinessaddress3.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnbusinessaddress3.Value = FnChangeAttrib(HDNhdnbusinessaddress3.Value)

            ' The read flag is passed to the dialog as strtag, as in the other handlers.
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnbusinessaddressread3.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnbusinessaddressread3').value; argobject.str=document.getElementById('HDNhdnbusinessaddress3').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnbusinessaddress3').value=objAdd.str;document.getElementById('ADDbusinessaddress3').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Same dialog sequence for the third residence address field and its read flag.
    ''' </summary>
    Private Sub ADDresidenceaddress3_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDresidenceaddress3.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnresidenceaddress3.Value = FnChangeAttrib(HDNhdnresidenceaddress3.Value)

            ' The read flag is set only for codes "V", "U" or "H".
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnresidenceaddressread3.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnresidenceaddressread3').value; argobject.str=document.getElementById('HDNhdnresidenceaddress3').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnresidenceaddress3').value=objAdd.str;document.getElementById('ADDresidenceaddress3').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same dialog sequence for the fourth business address field; focus returns to
    ''' ADDbusinessaddress4 after the dialog closes.
    ''' </summary>
    Private Sub ADDbusinessaddress4_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDbusinessaddress4.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnbusinessaddress4.Value = FnChangeAttrib(HDNhdnbusinessaddress4.Value)

            ' "V", "U" or "H" sets this field's read flag to "Y".
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnbusinessaddressread4.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnbusinessaddressread4').value; argobject.str=document.getElementById('HDNhdnbusinessaddress4').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnbusinessaddress4').value=objAdd.str;document.getElementById('ADDbusinessaddress4').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same dialog sequence for the fourth residence address field; focus returns to
    ''' ADDresidenceaddress4 after the dialog closes.
    ''' </summary>
    Private Sub ADDresidenceaddress4_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADDresidenceaddress4.ServerClick
        Try
            Dim strShowAddress As String

            HDNhdnresidenceaddress4.Value = FnChangeAttrib(HDNhdnresidenceaddress4.Value)

            ' Only "V", "U" or "H" set this field's read flag to "Y".
            If (ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H") Then
                HDNhdnresidenceaddressread4.Value = "Y"
            End If

            strShowAddress = ("<script language='javascript'>var objAdd=new Object(); var argobject=new Object();" & _
      "argobject.strtag=document.getElementById('HDNhdnresidenceaddressread4').value; argobject.str=document.getElementById('HDNhdnresidenceaddress4').value; " & _
    "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
    "document.getElementById('HDNhdnresidenceaddress4').value=objAdd.str;document.getElementById('ADDresidenceaddress4').focus();</script>")

            RegisterStartupScript("Address", strShowAddress)

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
