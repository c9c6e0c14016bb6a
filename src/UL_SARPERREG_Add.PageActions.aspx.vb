' Handles this page's toolbar actions (cancel, clear, edit, add, opening the main or view page)
' and supplies helpers that emit client startup scripts, build the child-menu XML and set
' captions. Edit, add and view gate on FnRetValues returning "-1". They prefix HdnDynTlBrChange
' with the current ToolTxt value and set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which
' ProcClearAction later reads to decide which field groups to wipe. SetFocus registers its script
' under the key "focus", which the clear routine checks so it does not replace a focus request
' already made in the same request.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW
Imports OM_INTACCTS.OM_INTACCTS
Imports TTDataAccess
Imports TTDateWeb

Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page

#Region "Other Proc on Cancel / Close"
    ''' <summary>
    ''' Resets the page to an empty state: it blanks the status bar texts and their stored column
    ''' values, hides the child menu, and drops the parent toolbar action held in Session. It then
    ''' sets both clear flags True so the next ProcClearAction wipes key and non-key fields alike,
    ''' and hides the non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent form controls are touched only when this page is not hosted as a child page.
            If Not IsChildPage Then FnClearParentFrmCtls()
            If Not IsChildPage Then FnClearParentFrmKeyCtls()
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The Session key is the page-action value from the hidden query-string field followed
            ' by "PrntTlBarAXN", so each page action has its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.PgAct) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Other Proc on Clear"
    ''' <summary>
    ''' Clears only the field groups whose flags are True. An unset flag compares as not True, so
    ''' that group is skipped. Focus is moved only when no "focus" startup script is registered yet,
    ''' so a focus requested earlier in this request is kept.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Other Proc on Edit"
    ''' <summary>
    ''' Loads the record for editing. On success it rebuilds HdnDynTlBrChange from ToolTxt. For
    ''' example, with ToolTxt "E", an existing value "X" and a modified status of "Y", the result is
    ''' "E#D|Y:X"; without "Y" it is "E#X". Both clear flags go False so a later clear keeps the
    ''' loaded values.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim objResult As Object = FnRetValues()
            ' The result is compared as a string. Any value other than "-1" shows the message page
            ' for the trimmed toolbar text and stops before anything is loaded.
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()

            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' Even in edit mode, HDNDisableAll "Y" leaves the inputs and sub-controls disabled
            ' while the buttons stay enabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Other Proc on Add"
    ''' <summary>
    ''' Unlike edit, add clears the non-key controls before loading from the dataset. It also sets
    ''' ClrNonKeyFlds True, so a later clear wipes the non-key fields but keeps the key fields.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim objResult As Object
            objResult = FnRetValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If Not IsChildPage Then FnClearParentFrmCtls()
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Other Proc on Main Page Open"
    ''' <summary>
    ''' Reads menu, page-action, pattern and archive codes from the hidden query-string field. After
    ''' a successful FnRetValues it stores entity columns and dataset fields, then redirects to
    ''' StrOpenPageName with those codes as query parameters. DoLdCMenu records "N" on failure and
    ''' "Y" on success.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim StrMenuId As String
        Dim StrScrCd As String
        Dim StrMsPfCd As String
        Dim StrAcr As String
        Try
            Dim objResult As Object
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.MnuId)
            StrScrCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.PgAct)
            StrMsPfCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.MnuPatId)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.ArcCd)
            objResult = FnRetValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Storing happens before the redirect is issued.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' With codes A, M, S, P and screen type N, the URL becomes
                ' "?ACR=A&MID=M&SCR=S&MPT=P&SCRTYP=N&CHILD=YES". Passing False means
                ' Response.Redirect does not end the response, so this method returns normally.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrCd & "&MPT=" & StrMsPfCd & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrCd & "&MPT=" & StrMsPfCd & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Other Proc on View Page Open"
    ''' <summary>
    ''' Opens the record read-only. ToolTxt is set to "V" before the toolbar script and
    ''' HdnDynTlBrChange are built, so the prefix is "V#". Non-key fields are shown but all inputs
    ''' are disabled, and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Changes to Pre Toolbar Action"
    ''' <summary>
    ''' Picks the screen type from ViewState, or else uses "Y" or "N" depending on whether a child
    ''' page exists. It stores the type in HdnScrType and registers a script that rebuilds the
    ''' client toolbar with that type. The local StrScrType hides the class-level one used by the
    ''' redirect, so this method does not change the redirect's value.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrFunCall As String
            Dim StrScrType As String

            ' With late binding an empty string equals Nothing, so an empty stored value also
            ' falls through to the child-page default.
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
            StrFunCall = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            ' ASP.NET ignores a second registration under the same key in one request, so only the
            ' first call per request takes effect.
            RegisterStartupScript("ChangeToPreTBAction", StrFunCall)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Focus Proc"
    ''' <summary>
    ''' ctrl must be the client id of an element on the rendered page. The script focuses it only
    ''' when the element is not disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            strFocusScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Execute Menu Task"

    ''' <summary>
    ''' Wraps the given JavaScript in a script block. Separate keys let a toolbar-triggered task and
    ''' a default task both register in the same request; each key still runs once per request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Clear OMTask Dataset"
    ''' <summary>
    ''' Blanks the seven control-setting columns in every row of TBLOMTASK but keeps the rows, so
    ''' the row count is unchanged. A dataset without that table raises an exception, which is
    ''' rethrown.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            For i As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(i)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Caption to LinkButton"
    ''' <summary>
    ''' For each DataView row it strips the menu-id prefix and one separator character from Name. It
    ''' then finds the matching PageCtlName in the XML and writes the row's Value into the first
    ''' PageCtlCaption beside it. Names with no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim nodeCtlCaption As System.Xml.XmlNodeList
        Dim xmlnod As System.Xml.XmlNode
        Dim StrPath As String
        Dim StrCapCon As String
        Dim intCtr As Integer
        Try
            StrCapCon = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.MnuId)
            For intCtr = 0 To DView.Count - 1
                ' Mid is 1-based, so with a 4-character menu id and Name "ABCD_Title", reading
                ' starts at position 6 and yields "Title".
                StrPath = "DETAIL/Table[PageCtlName='" & Mid(DView(intCtr).Item("Name"), StrCapCon.Length + 2) & "']/PageCtlName"
                xmlnod = xmlDoc.SelectSingleNode(StrPath)
                If Not IsNothing(xmlnod) Then
                    nodeCtlCaption = xmlnod.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeCtlCaption.Count > 0 Then
                        nodeCtlCaption.Item(0).InnerText = DView(intCtr).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Child Menu"
    ''' <summary>
    ''' Fetches the child menu for this page's menu and turns it into nested menus/items XML for the
    ''' Xml2 control. The menu id comes from the MID query parameter, or from the hidden field when
    ''' MID is empty. A first column named "Exit", or an empty second table, hides the menu. With no
    ''' tables at all, Xml2 is left as it was.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim dsSubMenu As DataSet
        Dim intCntr As Integer
        Dim intRow As Integer
        Dim StrMenuId As String
        Dim strSubXml As String
        Dim xmlSubDoc As New XmlDocument

        Dim datRelation As DataRelation
        Try
            dsSubMenu = New DataSet
            If Not Request.QueryString("MID") = "" Then
                StrMenuId = Request.QueryString("MID")
            Else
                StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.MnuId)
            End If
            ' The first argument joins the session user id, the page action, today's date in the
            ' application's date format, two spaces and the current time of day.
            dsSubMenu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.PgAct) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMenuId, Session("evJobRole"))
            dsSubMenu.DataSetName = "menubars"
            If dsSubMenu.Tables.Count > 0 Then
                dsSubMenu.Tables(0).TableName = "menus"
                If dsSubMenu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If dsSubMenu.Tables.Count > 1 Then
                If dsSubMenu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dsSubMenu.Tables(1).TableName = "items"
                ' Passing True creates constraints, so duplicate values in the parent column or
                ' unmatched child values throw here, and the exception is rethrown. Nested makes
                ' GetXml write child rows inside their parent rows.
                datRelation = New DataRelation("items", dsSubMenu.Tables(0).Columns(0), _
                                        dsSubMenu.Tables(1).Columns(0), True)
                dsSubMenu.Relations.Add(datRelation)
                datRelation.Nested = True
            End If
            ' This loop also renames table 1 from "items" to "items1" after its relation exists.
            ' Each table's second column is linked to the next table's first column, which forms a
            ' chain of levels.
            For intCntr = 1 To dsSubMenu.Tables.Count - 1
                dsSubMenu.Tables(intCntr).TableName = "items" & intCntr
                If intCntr + 1 <= dsSubMenu.Tables.Count - 1 Then
                    datRelation = New DataRelation("items" & intCntr, dsSubMenu.Tables(intCntr).Columns(1), _
                                           dsSubMenu.Tables(intCntr + 1).Columns(0), True)
                    dsSubMenu.Relations.Add(datRelation)
                    datRelation.Nested = True
                End If
            Next
            strSubXml = dsSubMenu.GetXml()
            If dsSubMenu.Tables.Count > 1 Then
                For intRow = 1 To dsSubMenu.Tables.Count - 1
                    ' Every level is rewritten to plain items elements. The closing bracket in the
                    ' search text keeps "<items1>" from matching "<items10>".
                    strSubXml = Replace(strSubXml, "<items" & intRow & ">", "<items>")
                    strSubXml = Replace(strSubXml, "</items" & intRow & ">", "</items>")
                Next
            End If
            If dsSubMenu.Tables.Count > 0 Then
                xmlSubDoc.LoadXml(strSubXml)
                Xml2.Document = xmlSubDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Generate Report"
    ''' <summary>
    ''' Backslashes are doubled so they survive inside the single-quoted JavaScript string. For
    ''' example, C:\R\a.pdf is emitted as C:\\R\\a.pdf and the browser receives C:\R\a.pdf. The
    ''' window name OpenReport lets a later report reuse the same window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strFunCall As String
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            strFunCall = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strFunCall)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " ASSIGN VALUE TO CAPTION "
    ''' <summary>
    ''' Each label gets FnAsgnCaptn with the XML document, an English default, the control key, and
    ''' the resource text read under the menu id plus "_" plus that key. For example, with menu id
    ''' M1 the Serial No label uses the key "M1_SI_No".
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Dim strMsPfCd As String
        Try
            strMsPfCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, TTC_PgHdn.MnuId)
            'Default values assuming English language 
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "SARFAESI permission register", "PGCaption", _
                                            objTdll.FNReadResource(strMsPfCd & "_PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", _
                                            objTdll.FNReadResource(strMsPfCd & "_SI_No", strlang, "CAPTION"))
            LTXTBDPSanRef.Text = FnAsgnCaptn(xmlDoc, "BDP Sanction Reference", "BDPSanRef", _
                                            objTdll.FNReadResource(strMsPfCd & "_BDPSanRef", strlang, "CAPTION"))
            LTXTBranch_ID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "Branch_ID", _
                                            objTdll.FNReadResource(strMsPfCd & "_Branch_ID", strlang, "CAPTION"))
            LTXTNam_Of_Product.Text = FnAsgnCaptn(xmlDoc, "Name Of Product", "Nam_Of_Product", _
                                            objTdll.FNReadResource(strMsPfCd & "_Nam_Of_Product", strlang, "CAPTION"))
            LTXTAccNo.Text = FnAsgnCaptn(xmlDoc, "Account No", "AccNo", _
                                            objTdll.FNReadResource(strMsPfCd & "_AccNo", strlang, "CAPTION"))
            LTXTNam_Of_Borrower.Text = FnAsgnCaptn(xmlDoc, "Name Of Borrower", "Nam_Of_Borrower", _
                                            objTdll.FNReadResource(strMsPfCd & "_Nam_Of_Borrower", strlang, "CAPTION"))
            LTTNLoan_Amt_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "Loan Amount Sanctioned", "Loan_Amt_Sanctioned", _
                                            objTdll.FNReadResource(strMsPfCd & "_Loan_Amt_Sanctioned", strlang, "CAPTION"))
            LTTDAs_On_Date_TEXT.Text = FnAsgnCaptn(xmlDoc, "As On Date", "As_On_Date", _
                                            objTdll.FNReadResource(strMsPfCd & "_As_On_Date", strlang, "CAPTION"))
            LTXTPre_Dues.Text = FnAsgnCaptn(xmlDoc, "Present Dues", "Pre_Dues", _
                                            objTdll.FNReadResource(strMsPfCd & "_Pre_Dues", strlang, "CAPTION"))
            LTTNInt_Pen_Total.Text = FnAsgnCaptn(xmlDoc, "Interest Penalty Total", "Int_Pen_Total", _
                                            objTdll.FNReadResource(strMsPfCd & "_Int_Pen_Total", strlang, "CAPTION"))
            LTTDDat_Of_ForClosure_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of ForClosure", "Dat_Of_ForClosure", _
                                            objTdll.FNReadResource(strMsPfCd & "_Dat_Of_ForClosure", strlang, "CAPTION"))
            LTTDDat_Of_Ho_Per_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Head Office Permission", "Dat_Of_Ho_Per", _
                                            objTdll.FNReadResource(strMsPfCd & "_Dat_Of_Ho_Per", strlang, "CAPTION"))
            LTTDDat_Of_Handle_LAD_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Handling Over To LAD", "Dat_Of_Handle_LAD", _
                                            objTdll.FNReadResource(strMsPfCd & "_Dat_Of_Handle_LAD", strlang, "CAPTION"))
            LMULOriginalFile.Text = FnAsgnCaptn(xmlDoc, "Original File", "OriginalFile", _
                                            objTdll.FNReadResource(strMsPfCd & "_OriginalFile", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", _
                                            objTdll.FNReadResource(strMsPfCd & "_Remarks", strlang, "CAPTION"))

        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
