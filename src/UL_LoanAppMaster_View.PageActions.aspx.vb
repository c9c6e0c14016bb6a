' Drives the toolbar actions of a loan application master view page: cancel, clear, edit, add,
' opening the main page and opening in view mode. It also registers client startup scripts for
' toolbar state, focus, task groups and report pop-ups, builds the child menu XML and fills the
' label captions. Edit, Add and main-page open first call FnRetValues and stop with a message page
' unless it returns "-1". Cancel, Edit, Add and View set the ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, and a later Clear reads them to decide which controls to wipe. Parent-form
' clearing runs only when IsChildPage is False.
Imports System.Xml
Imports TTDeveloper = WELNONOFRW.FRW.TTDeveloper

Partial Public Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Passed as the language argument to FNReadResource when the label captions are read.
    ''' </summary>
    Private strlang As String
    Private dsFlds As System.Data.DataSet
    ''' <summary>
    ''' Sent as SCRTYP in the redirect built by ProcMainPgOpenAction; FnChangeToPreTBAction declares
    ''' a local of the same name that hides this field.
    ''' </summary>
    Private StrScrType As String
    ''' <summary>
    ''' When True, clearing of the parent form controls is skipped, and the main-page redirect adds
    ''' CHILD=YES.
    ''' </summary>
    Private IsChildPage As Boolean

    ''' <summary>
    ''' Shows the child menu XML; it is hidden on Cancel and whenever ProcChildMenu finds no menu
    ''' items.
    ''' </summary>
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' Holds packed page values read by position through FnRetPageHdnVal; position 2 also prefixes
    ''' the per-screen session key ending in "PrntTlBarAXN".
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' Holds the current toolbar action code, which is prefixed with '#' onto HdnDynTlBrChange; its
    ''' trimmed value is passed to FnShowMsgPage when retrieval fails.
    ''' </summary>
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label

#Region " Child Page Specific Functions "

    ''' <summary>
    ''' Returns the screen to its initial state. Status text and stored status columns are blanked,
    ''' both clear flags are set, and the focus target, task group and parent toolbar session entry
    ''' are dropped. Controls, dataset and keys are then cleared.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try

            'Do not change code depending on child page.
            If Not IsChildPage Then
                ' Clear parent form key controls if any
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            'Start : Change Div and Save ctls to initial status
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            ' The stored column values are reset along with the divs, so a later
            ' FnRtnColValue("evRecModifiedStatus") in ProcEditAction does not see the previous
            ' record's "Y".
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            'End : Change Div and Save ctls to initial status
            Xml2.Visible = False

            ' With both flags True, the next ProcClearAction wipes both key and non-key controls.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen id followed by "PrntTlBarAXN", so each screen keeps
            ' its own entry; only this screen's entry is blanked.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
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

    ''' <summary>
    ''' What is cleared depends on the flags left by the previous action. After Cancel, both key and
    ''' non-key controls are cleared. After Add, only non-key controls are cleared. After Edit or
    ''' View, neither is cleared. The dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try

            'Start : For Clear Keys
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                ' Blank parent form key controls when clearing
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                ' The focus check runs before each focus call, so a focus script already
                ' registered in this request is kept. When both flags are set, the key-control
                ' branch gets its chance first.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If

            'Start : For Clear NonKeys
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                ' Blank parent form controls when clearing
                If Not IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If

            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record for editing only when FnRetValues returns "-1"; any other value shows the
    ''' message page and leaves the flags and controls untouched.
    ''' </summary>
    Private Sub ProcEditAction()
        Try

            'Start : Call Retrieve sub and if the Retreival encounter errors, dont do the Edit Stuffs.
            Dim strRetValues As Object = FnRetValues()

            ' The Object result is compared late-bound with the string "-1".
            If strRetValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            'End : Call Retrieve sub and if the Retreival encounter errors, dont do the Edit Stuffs.

            FnRetriveFromDs()

            'Start : Get Status of Edit Mode
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' A record whose modified status is "Y" gets the "D|Y:" marker after the '#'. For
                ' example, ToolTxt "E" and a previous value "X" give "E#D|Y:X"; otherwise the
                ' result is "E#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ' Both flags False means a later Clear leaves key and non-key controls as loaded.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            'End : Get Status of Edit Mode

            ' Disable all controls when requested
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same "-1" retrieval gate as Edit. Non-key controls are cleared before
    ''' FnRetriveFromDs, so only values supplied by the dataset remain.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            'Start : Call Retrieve sub and if the Retreival encounter errors, dont do the Add Stuffs.
            Dim strRetValues As Object = FnRetValues()

            If strRetValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            'End : Call Retrieve sub and if the Retreival encounter errors, dont do the Add Stuffs.

            If Not IsChildPage Then FnClearParentFrmCtls()

            FnClearCtls()
            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            ' A Clear after Add wipes only the non-key controls and keeps the key values in place.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Reads the four packed page values and runs the retrieval gate. On success it stores entity
    ''' columns and dataset fields, then redirects to StrOpenPageName. The redirect passes False, so
    ''' the response is not ended and the page lifecycle continues.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrMneubarId, StrScrId, StrModuleId, StrAccRole As String
            Dim strRetValues As Object
            ' Retreiving Page Query String Values from Page Query String Hidden Field
            StrMneubarId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)                     'Toolbar Id
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)                         'Screen Id
            StrModuleId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)                      'Module Id
            StrAccRole = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)                       'Access Role Id

            strRetValues = FnRetValues()

            If strRetValues <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the child menu should be loaded; it is "N" on failure
                ' and "Y" only after a successful retrieval.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' For example, role R1, toolbar M1, screen S1, module P1 and type Y give
                ' "?ACR=R1&MID=M1&SCR=S1&MPT=P1&SCRTYP=Y&CHILD=YES".
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccRole & "&MID=" & StrMneubarId & "&SCR=" & StrScrId & "&MPT=" & StrModuleId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccRole & "&MID=" & StrMneubarId & "&SCR=" & StrScrId & "&MPT=" & StrModuleId & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces the action code to "V", so HdnDynTlBrChange becomes "V#" plus its previous value.
    ''' Both clear flags are set False, data controls are disabled, buttons stay enabled, and focus
    ''' goes to txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()                             ' Start: Change TB Btn status as Exist Record
            FnRetriveFromDs()

            'Start:Change the Screen to View Mode from Edit Mode.
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)

            ' SetFocus registers under the "focus" key, so later
            ' IsStartupScriptRegistered("focus") checks in this request see it.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ' Start : Change TB Btn status as Exist Record
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrScript As String
            Dim StrScrType As String

            ' The late-bound comparison with Nothing treats a stored empty string as missing, so
            ' the child-page fallback applies in that case too.
            If ViewState("ScrType") <> Nothing Then
                StrScrType = CType(ViewState("ScrType"), String)
            Else
                If blnHasChildPage Then
                    StrScrType = "Y"
                Else : StrScrType = "N"
                End If
            End If

            HdnScrType.Value = Trim(StrScrType)
            StrScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            ' RegisterStartupScript keeps only the first script registered under a given key, so a
            ' second call in the same request has no effect.
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch
            Throw
        End Try
    End Sub
    ' End : Change TB Btn status as Exist Record
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The caller's script text is wrapped unchanged. IsFromPB selects between two keys, so an OM
    ''' task script and a default OM task script can both be emitted in one request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim StrScript As String
            StrScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", StrScript)
            Else
                RegisterStartupScript("DefaultOMTask", StrScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-setting columns in every TBLOMTASK row but keeps the rows. An empty
    ''' table loops zero times. The ByRef parameter hides the class field of the same name.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try

            'Desc : clear str name in OM task dataset.

            'Start : Loop through each row and clear string name for each row every field

            Dim DtrowOMTask As DataRow, index As Integer

            For index = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                DtrowOMTask = dsFlds.Tables("TBLOMTASK").Rows(index)

                'Start : Update Omtask Dataset
                DtrowOMTask("CTLID") = ""
                DtrowOMTask("ENABLE") = ""
                DtrowOMTask("VISIBLE") = ""
                DtrowOMTask("READONLY") = ""
                DtrowOMTask("ROWHIDE") = ""
                DtrowOMTask("CLEARCTL") = ""
                DtrowOMTask("FOCUSTOCTRL") = ""
                'End : Update Omtask Dataset
                DtrowOMTask = Nothing
            Next
            'End : Loop through each row and clear string name for each row every field
        Catch
            Throw
        End Try
    End Sub

    ' Start : Assign Caption for Child Ctls
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        Dim FormSeq As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim nodLst As XmlNodeList, nod As XmlNode
            Dim Index1 As Integer
            Dim strExpressionAtt1 As String

            For Index1 = 0 To DView.Count - 1
                ' Mid from FormSeq.Length + 2 drops the prefix and one separator character. For
                ' example, FormSeq "M12" and Name "M12_Amount" give "Amount".
                strExpressionAtt1 = "DETAIL/Table[PageCtlName='" & Mid(DView(Index1)("Name"), FormSeq.Length + 2) & "']/PageCtlName"
                nod = xmlDoc.SelectSingleNode(strExpressionAtt1)
                ' Rows with no matching PageCtlName are skipped; only the first PageCtlCaption
                ' under the match is overwritten with the row's Value.
                If Not IsNothing(nod) Then

                    nodLst = nod.ParentNode.SelectNodes("PageCtlCaption")
                    If nodLst.Count > 0 Then
                        nodLst.Item(0).InnerText = DView(Index1)("Value")
                    End If

                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim dataset1 As New DataSet
            Dim J As Integer
            Dim StrTmp As String
            Dim xmldoc2 As New XmlDocument
            Dim mstrgetxml As String
            Dim objAln As DataRelation


            ' A non-empty MID in the query string takes precedence over position 1 of the hidden
            ' field.
            If Request.QueryString("MID") <> "" Then
                StrTmp = Request.QueryString("MID")
            Else
                StrTmp = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins the user id, screen id, formatted date, two spaces and the
            ' time of day into one string.
            dataset1 = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrTmp, Session("evJobRole"))

            dataset1.DataSetName = "menubars"

            If dataset1.Tables.Count > 0 Then
                dataset1.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu, so the XML control is hidden
                ' before any relation is built.
                If dataset1.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If dataset1.Tables.Count > 1 Then
                If dataset1.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dataset1.Tables(1).TableName = "items"

                ' The nested relation from menus column 0 to items column 0 makes GetXml write
                ' each item inside its menu; constraints are created as well.
                objAln = New DataRelation("items", dataset1.Tables(0).Columns(0), dataset1.Tables(1).Columns(0), True)
                dataset1.Relations.Add(objAln)
                objAln.Nested = True

            End If
            ' Tables from 1 upward are renamed items1, items2, and so on, which replaces the
            ' earlier "items" name. Each table's column 1 is chained to the next table's column 0.
            ' With three tables, the XML nests menus, then items1, then items2.
            For J = 1 To dataset1.Tables.Count - 1
                dataset1.Tables(J).TableName = "items" & J
                If J + 1 <= dataset1.Tables.Count - 1 Then

                    objAln = New DataRelation("items" & J, dataset1.Tables(J).Columns(1), dataset1.Tables(J + 1).Columns(0), True)
                    dataset1.Relations.Add(objAln)
                    objAln.Nested = True

                End If
            Next
            mstrgetxml = dataset1.GetXml
            If dataset1.Tables.Count > 1 Then
                For J = 1 To dataset1.Tables.Count - 1
                    ' Each numbered element name is turned back into "items", giving uniform
                    ' nesting at every depth. Matching the closing '>' keeps "<items1>" from
                    ' touching "<items12>".
                    mstrgetxml = Replace(mstrgetxml, "<items" & J & ">", "<items>")
                    mstrgetxml = Replace(mstrgetxml, "</items" & J & ">", "</items>")
                Next
            End If
            ' With no tables, no XML is loaded and the visibility of Xml2 stays unchanged.
            If dataset1.Tables.Count > 0 Then
                xmldoc2.LoadXml(mstrgetxml)
                Xml2.Document = xmldoc2
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strScript As String

            ' Backslashes are doubled so the path survives inside the single-quoted JavaScript
            ' string literal.
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub
    ' End : Assign Caption for Child Ctls

    ' Start : Assign values to Various controls(Label)
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Try
            ' The resource key is this id plus "_" and the field key, for example "M12_SI_No",
            ' read for the language in strlang.
            Dim StrPgID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)                     'Toolbar Id

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Loan Application Master", "PGCaption", objTdll.FNReadResource(StrPgID & "_PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "SI_No", "SI_No", objTdll.FNReadResource(StrPgID & "_SI_No", strlang, "CAPTION"))
            LTXTDate_Of_Receipt.Text = FnAsgnCaptn(xmlDoc, "Date_Of_Receipt", "Date_Of_Receipt", objTdll.FNReadResource(StrPgID & "_Date_Of_Receipt", strlang, "CAPTION"))
            LTXTBranch_ID.Text = FnAsgnCaptn(xmlDoc, "Branch_ID", "Branch_ID", objTdll.FNReadResource(StrPgID & "_Branch_ID", strlang, "CAPTION"))
            LTXTProduct_ID.Text = FnAsgnCaptn(xmlDoc, "Product_ID", "Product_ID", objTdll.FNReadResource(StrPgID & "_Product_ID", strlang, "CAPTION"))
            LTXTCustomer_ID.Text = FnAsgnCaptn(xmlDoc, "Customer_ID", "Customer_ID", objTdll.FNReadResource(StrPgID & "_Customer_ID", strlang, "CAPTION"))
            LTXTMember_No.Text = FnAsgnCaptn(xmlDoc, "Member_No", "Member_No", objTdll.FNReadResource(StrPgID & "_Member_No", strlang, "CAPTION"))
            LTXTDat_Of_RemainderEUC.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_RemainderEUC", "Dat_Of_RemainderEUC", objTdll.FNReadResource(StrPgID & "_Dat_Of_RemainderEUC", strlang, "CAPTION"))
            LTXTRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrPgID & "_Remarks", strlang, "CAPTION"))
            LTXTPupose_Of_Loan.Text = FnAsgnCaptn(xmlDoc, "Purpose Of Loan", "Pupose_Of_Loan", objTdll.FNReadResource(StrPgID & "_Pupose_Of_Loan", strlang, "CAPTION"))
            LTXTEMP_Name.Text = FnAsgnCaptn(xmlDoc, "EMP_Name", "EMP_Name", objTdll.FNReadResource(StrPgID & "_EMP_Name", strlang, "CAPTION"))
            LTXTDat_Of_Despatch.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_Despatch", "Dat_Of_Despatch", objTdll.FNReadResource(StrPgID & "_Dat_Of_Despatch", strlang, "CAPTION"))

            LTXTLoanAccNo.Text = FnAsgnCaptn(xmlDoc, "LoanAccNo", "LoanAccNo", objTdll.FNReadResource(StrPgID & "_LoanAccNo", strlang, "CAPTION"))
            LTXTBCSReceivedOn.Text = FnAsgnCaptn(xmlDoc, "BCSReceivedOn", "BCSReceivedOn", objTdll.FNReadResource(StrPgID & "_BCSReceivedOn", strlang, "CAPTION"))
            LTXTEUCReceivedOn.Text = FnAsgnCaptn(xmlDoc, "EUCReceivedOn", "EUCReceivedOn", objTdll.FNReadResource(StrPgID & "_EUCReceivedOn", strlang, "CAPTION"))
            LTXTDat_Of_RemainderBCS.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_RemainderBCS", "Dat_Of_RemainderBCS", objTdll.FNReadResource(StrPgID & "_Dat_Of_RemainderBCS", strlang, "CAPTION"))
            LTXTReply_Received.Text = FnAsgnCaptn(xmlDoc, "Reply_Received", "Reply_Received", objTdll.FNReadResource(StrPgID & "_Reply_Received", strlang, "CAPTION"))
            LTXTDat_Of_Reply_Received.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_Reply_Received", "Dat_Of_Reply_Received", objTdll.FNReadResource(StrPgID & "_Dat_Of_Reply_Received", strlang, "CAPTION"))
            LTXTAmount_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "Amount_Sanctioned", "Amount_Sanctioned", objTdll.FNReadResource(StrPgID & "_Amount_Sanctioned", strlang, "CAPTION"))
            LTXTDat_Of_Sanction.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_Sanction", "Dat_Of_Sanction", objTdll.FNReadResource(StrPgID & "_Dat_Of_Sanction", strlang, "CAPTION"))
            LTXTSanction_Authority.Text = FnAsgnCaptn(xmlDoc, "Sanction_Authority", "Sanction_Authority", objTdll.FNReadResource(StrPgID & "_Sanction_Authority", strlang, "CAPTION"))
            LTXTEMP_No.Text = FnAsgnCaptn(xmlDoc, "EMP_No", "EMP_No", objTdll.FNReadResource(StrPgID & "_EMP_No", strlang, "CAPTION"))
            LTXTAddress.Text = FnAsgnCaptn(xmlDoc, "Address", "Address", objTdll.FNReadResource(StrPgID & "_Address", strlang, "CAPTION"))
            LTXTSector_Code_No.Text = FnAsgnCaptn(xmlDoc, "Sector_Code_No", "Sector_Code_No", objTdll.FNReadResource(StrPgID & "_Sector_Code_No", strlang, "CAPTION"))
            LTXTAMOUNT_Applied.Text = FnAsgnCaptn(xmlDoc, "AMOUNT_Applied", "AMOUNT_Applied", objTdll.FNReadResource(StrPgID & "_AMOUNT_Applied", strlang, "CAPTION"))
            LTXTAMOUNT_Recommended.Text = FnAsgnCaptn(xmlDoc, "AMOUNT_Recommended", "AMOUNT_Recommended", objTdll.FNReadResource(StrPgID & "_AMOUNT_Recommended", strlang, "CAPTION"))
            LTXTQuery_Raised.Text = FnAsgnCaptn(xmlDoc, "Query_Raised", "Query_Raised", objTdll.FNReadResource(StrPgID & "_Query_Raised", strlang, "CAPTION"))
            LTXTDat_Of_Query_Raised.Text = FnAsgnCaptn(xmlDoc, "Dat_Of_Query_Raised", "Dat_Of_Query_Raised", objTdll.FNReadResource(StrPgID & "_Dat_Of_Query_Raised", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
    ' End : Assign values to Various controls(Label)

#End Region

End Class
