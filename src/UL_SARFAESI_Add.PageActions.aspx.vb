Imports System.Xml.XPath
Imports System
Imports System.Xml
Imports DateManager


Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page

    'Dataset used as buffer between Form and DB

    Private Sub ProcPrintAction()
        Try
            Dim strVal As Object

            'Get values from form and put in dataset
            strVal = FnPrintValues()
            ' The result is compared as a string. "-1" is the only success value, and on any other
            ' value the message text is taken from ToolTxt.
            If strVal <> "-1" Then
                'value other than -1 indicates an Error
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else

                'Takes the DV field containing user specific printing template
                Dim dr As DataRow
                ' This assumes TBLCONTROLDEF holds at least one row; an empty table throws here.
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CStr((dr("URL"))))
                dr = Nothing

                'Nothing to focus as values are not saved into database.
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        Try
            Dim strVal As Object
            strVal = FnDeleteValues()
            If strVal <> "-1" Then
                'value other than -1 indicates an Error
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else

                'Retrive form values from DataSet
                FnRetriveFromDs()

                'Add Audit Information of the record
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                'Indicates, DB insertion of Record Successful.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)

            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcCancelAction()
        Try
            'Clear input controls of Form
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                'Clear input key controls of the parent form (particualry for child)
                FnClearParentFrmKeyCtls()
            End If

            'Clear controls of Form
            'Clearing of values must be before dataset is cleared
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            ' The audit columns are blanked as well as the status cells, so the dataset and the
            ' display agree.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)


            'Clear List Boxes if Page has List Box Control
            Xml2.Visible = False

            ' Both flags are set so the next clear wipes key and non-key fields alike.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing


            ' The session key is built from the second segment of HdnPageQryStrVal, so only this
            ' entity's stored toolbar action is cleared.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            'Clear Value into Controls
            FnClearCtls()

            'Clear Values into dataset

            'Clear all control values from Dataset before form is populated for next operation. 

            'Clearing of values must be BEFORE Dataset is CLEARED
            FnClearDataset()
            'Clear key controls
            FnClearKeyCtls()

            'Hide Controls
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcClearAction()
        Try
            'Clear input controls of Form
            If ViewState("ClrKeyFlds") = True Then
                'Clear input key controls form
                FnClearKeyCtls()
                'Clear input key controls of the parent form (particualry for child)
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If

                ' Only one "focus" script is kept per request, so any focus already registered
                ' wins over the first key control.
                If Not IsStartupScriptRegistered("focus") Then
                    'Set focus to First Key Ctl
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                'Clear non-key fields
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If

                ' Non-key focus applies only if no focus script has been registered yet, so the
                ' key-field focus above takes priority.
                If Not IsStartupScriptRegistered("focus") Then
                    'Set focus to First Non Key Ctl
                    FnFocusToFirstCtl()
                End If

            End If

            'Clear Values into dataset
            'Clear all control values from Dataset before form is populated for next operation. 
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction()
        Try

            Dim strVal As Object
            'Chk to see if each field in form is to be verified before a 
            'DB fetch
            strVal = FnRetValues()

            If strVal <> "-1" Then
                'value other than -1 indicates an Error
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            Else

                'Retrive form values from DataSet
                FnRetriveFromDs()

                'Add Audit Information of the record
                'Update audit information when record is retrieved for updation
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    ' Audit values are prefixed with the action and "#". For example, ToolTxt "E"
                    ' with an earlier value "abc" gives "E#D|Y:abc" for a record flagged as
                    ' modified.
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If

                'Donot Clear Key Fields
                ViewState("ClrKeyFlds") = False

                'Donot Clear Non Key Fields
                ViewState("ClrNonKeyFlds") = False

                'Show Controls
                FnShowNonKeyFlds(True, True)

                'Enable Buttons
                FnEnableBtnCtls(True)

                'DISABLE ALL
                'Disable CMD Form Controls
                If HDNDisableAll.Value = "Y" Then
                    ' HDNDisableAll "Y" turns edit into read-only. Buttons are already enabled,
                    ' but the form and sub controls are not.
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAddAction()
        Try
            Dim strVal As Object
            'Chk to see if each field in form is to be verified before a 
            'DB fetch
            strVal = FnRetValues()

            If strVal <> "-1" Then
                'value other than -1 indicates an Error
                FnShowMsgPage(ToolTxt.Value.Trim(), False)

                Exit Sub
            Else

                'Clear controls of Form
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                ' Controls are cleared first so values from a previous record don't survive into
                ' the newly retrieved one.
                FnClearCtls()

                'Retrive form values from DataSet
                FnRetriveFromDs()

                'Add Audit Information of the record
                'Update audit information when record is retrieved for updation
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                'Do Not Clear Key Fields
                ViewState("ClrKeyFlds") = False

                'Clear Non Key Fields
                ViewState("ClrNonKeyFlds") = True

                'Show Controls
                FnShowNonKeyFlds(True, True)

                'Enable Buttons
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try

    End Sub
    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrReqType As String
            Dim StrRef_ID As String
            Dim StrEnt_Id As String
            Dim StrReq_Id As String

            StrRef_ID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrEnt_Id = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrReq_Id = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrReqType = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            'value other than -1 indicates an Error
            Dim strVal As Object = FnRetValues()
            ' On a failed fetch, DoLdCMenu is set to "N" so the child menu is not loaded for this
            ' request.
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' Storage and session must be filled before the view-open step, which reads the
            ' dataset back into the form.
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"

            ProcViewPgOpenAction()

        Catch
            'CHCP-154 Error Unhandled Exception
            Throw
        End Try
    End Sub

    Private Sub ProcViewPgOpenAction()
        Try
            ' ToolTxt must be "V" before the toolbar script is built and before the audit prefix,
            ' so the audit value starts with "V#".
            ToolTxt.Value = "V"

            FnChangeToPreTBAction()

            FnRetriveFromDs()
            'Add Audit Information of the record
            'Update audit information when record is filled for entry
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, False)

            FnEnableCtls(False)
            FnEnableSubCtls(False)

            FnEnableBtnCtls(True)
            ' View mode disables the form controls, so focus goes to txtGetIt. The script skips
            ' focus if that element is disabled.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strTBAction As String
            Dim StrToolTxt As String
            ' This is a late-bound comparison, so an empty ScrType equals Nothing and falls back
            ' to Y or N from blnHasChildPage.
            If ViewState("ScrType") <> Nothing Then
                StrToolTxt = CStr(ViewState("ScrType"))
            Else
                If blnHasChildPage = True Then
                    StrToolTxt = "Y"
                Else
                    StrToolTxt = "N"
                End If

            End If


            HdnScrType.Value = Trim(StrToolTxt)
            strTBAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrToolTxt) & "');objTB.fnChangeTBBtn('" & Trim(StrToolTxt) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strTBAction)
        Catch
            Throw
        End Try
    End Sub

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strVal As String
            ' The id must exist on the rendered page, because getElementById is used without a
            ' null check.
            strVal = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strVal)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Separate keys let a default task and a regular task both register in one request.
    ''' Registering the same key twice keeps only the first script.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strTBAction As String
            strTBAction = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strTBAction)
            Else
                RegisterStartupScript("DefaultOMTask", strTBAction)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' This parameter shadows the page field. Rows are kept and only their task settings are
    ''' blanked. A missing TBLOMTASK table throws.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim drowFl As DataRow
            For i As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drowFl = dsFlds.Tables("TBLOMTASK").Rows(i)
                drowFl("CTLID") = ""
                drowFl("ENABLE") = ""
                drowFl("VISIBLE") = ""
                drowFl("READONLY") = ""
                drowFl("ROWHIDE") = ""
                drowFl("CLEARCTL") = ""
                drowFl("FOCUSTOCTRL") = ""
                drowFl = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the first PageCtlCaption of each matching control node to the view's Value. Names with
    ''' no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strPageCtlName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim lngIndPos As Integer
            Dim XmlNdLst As XmlNodeList
            Dim XmlNd As XmlNode
            Dim strXPath As String

            For lngIndPos = 0 To DView.Count - 1
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView(lngIndPos).Item("Name")), strPageCtlName.Length + 2) & "']/PageCtlName"
                XmlNd = xmlDoc.SelectSingleNode(strXPath)
                If Not IsNothing(XmlNd) Then
                    XmlNdLst = XmlNd.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlNdLst.Count > 0 Then
                        XmlNdLst.Item(0).InnerText = CStr(DView(lngIndPos).Item("Value"))
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim ds As New DataSet
            Dim rel As DataRelation
            Dim Lp2 As Integer
            Dim DsCount As Integer
            Dim MenuID As String
            Dim StrXml As String
            Dim XnlDoc As New XmlDocument

            ' A non-empty MID query string takes precedence over the first hidden-value segment.
            If Request.QueryString("MID") <> "" Then
                MenuID = Request.QueryString("MID")
            Else
                MenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), MenuID, Session("evJobRole"))

            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then

                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no child menu for this user and
                ' action, so the menu stays hidden.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If ds.Tables.Count > 1 Then
                ' A menu table with no items hides the menu instead of rendering empty XML.
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                ds.Tables(1).TableName = "items"
                ' The relation is nested so GetXml writes each item inside its menu element.
                ' Passing True creates constraints, so an item whose key has no parent menu row
                ' throws here.
                rel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                ds.Relations.Add(rel)
                rel.Nested = True
            End If

            DsCount = ds.Tables.Count - 1
            ' Tables from index 1 are chained: each table's second column links to the next
            ' table's first column. With three tables this gives menus, items1 and items2, and a
            ' relation "items1" from items1 column 1 to items2 column 0. This renaming overrides
            ' the name "items" set just above.
            For Lp2 = 1 To DsCount
                ds.Tables(Lp2).TableName = "items" + CStr(Lp2)
                If Lp2 + 1 <= ds.Tables.Count - 1 Then
                    rel = New DataRelation("items" + CStr(Lp2), ds.Tables(Lp2).Columns(1), ds.Tables(Lp2 + 1).Columns(0), True)
                    'Add the relation to the dataset.
                    ds.Relations.Add(rel)
                    rel.Nested = True
                End If
            Next Lp2

            StrXml = ds.GetXml()

            If ds.Tables.Count > 1 Then
                DsCount = ds.Tables.Count - 1
                For Lp2 = 1 To DsCount
                    ' Each level is renamed back to a plain "items" element so the menu XML uses
                    ' one tag at every depth. The closing ">" is part of the match, so "<items1>"
                    ' never matches "<items10>".
                    StrXml = Replace(StrXml, "<items" & CStr(Lp2) & ">", "<items>")
                    StrXml = Replace(StrXml, "</items" & CStr(Lp2) & ">", "</items>")
                Next Lp2
            End If

            ' With no tables, Xml2 keeps whatever visibility and document it had before.
            If ds.Tables.Count > 0 Then
                XnlDoc.LoadXml(StrXml)
                Xml2.Document = XnlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            'Open View Report in a different window
            'Doubling the slash since Crystal treats single slash as an escape sequence
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strVal As String
            strVal = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' Using the fixed key "OpenReport" means at most one report window opens per request.
            RegisterStartupScript("OpenReport", strVal)
        Catch
            Throw
        End Try
    End Sub

End Class
