' Runs the toolbar actions of a rephasement-register entry page: Cancel, Clear, Edit, Add and the
' page-open actions. Cancel, Edit, Add and View set the ViewState flags "ClrKeyFlds" and
' "ClrNonKeyFlds", and ProcClearAction later reads them to decide which controls to wipe. Browser
' behaviour is added by registering startup scripts under fixed keys (toolbar build, focus, OM
' task, report popup), and each key is emitted at most once per request. The rest of the code sets
' captions from XML and resource text, and builds the child menu XML shown in Xml2 from a nested
' DataSet.
Imports System.Web.UI.WebControls
Imports System.Xml
Imports OM_INTACCTS
Imports DAL_INTACCTS


Partial Public Class UL_RephaseReg_Add
    Inherits System.Web.UI.Page

#Region "Global Variables"


#End Region


#Region "Controls"

#End Region


#Region "Procedures"

    ''' <summary>
    ''' Resets the page to its empty state: clears the parent frame (only on a top-level page), the
    ''' status labels and their column values, the child menu and the stored toolbar action. It then
    ''' sets both clear flags to True, so a later ProcClearAction wipes key and non-key controls
    ''' alike.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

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
            ' The session key is the second part of HdnPageQryStrVal followed by "PrntTlBarAXN",
            ' so each screen clears only its own saved toolbar action.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing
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
    ''' Clears only what the last action marked. After Add only non-key controls are cleared, after
    ''' Edit or View nothing is, and after Cancel both are. The dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is moved only when no script has been registered under the "focus" key in
                ' this request, so an earlier SetFocus call keeps its target.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' FnRetValues must return "-1" for the edit to go ahead. Any other value shows a message built
    ''' from the toolbar text and leaves the page unchanged.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim StrTlBrRetVal
            StrTlBrRetVal = FnRetValues()
            If StrTlBrRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
                ' For a record marked as modified, "D|Y:" is inserted after the separator. With
                ' ToolTxt "E" and a previous value "X", the result is "E#D|Y:X" rather than "E#X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If

                ' Both flags are False, so a later Clear keeps the loaded record on screen.
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

                ' Fields are enabled first and then disabled when HDNDisableAll is "Y", which
                ' leaves the record visible but read-only.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If

            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Add keeps the key values the user entered but empties the other controls before loading from
    ''' the dataset. ClrNonKeyFlds stays True, so a later Clear wipes only the non-key part.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim StrTlBrRetVal
            StrTlBrRetVal = FnRetValues()
            If StrTlBrRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The four parts of HdnPageQryStrVal are mapped as part 1 to MID, part 2 to SCR, part 3 to MPT
    ''' and part 4 to ACR, and all four are passed on to the next page.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try

            Dim StrMID As String
            Dim StrScr As String
            Dim StrMPT As String
            Dim StrACR As String
            Dim retVal

            StrMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)


            retVal = FnRetValues()
            If retVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the child menu should load. It is "N" when the values
                ' fail to validate and "Y" just before a redirect.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' Entity columns and dataset fields are stored before the redirect, so the opened page
            ' can read them back from storage and session.
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Passing False to Redirect does not end the response, so the rest of the page
                ' lifecycle still runs after this call.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMID & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)

            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMID & "&SCR=" & StrScr & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)

            End If

        Catch
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Opens the record read-only. The toolbar action is forced to "V", every input and sub-control
    ''' is disabled, and only the button controls stay enabled.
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


    ''' <summary>
    ''' The toolbar type comes from ViewState "ScrType" when it is set. Otherwise it is "Y" when the
    ''' page has a child page and "N" when it does not. Under VB's late-bound comparison, an empty
    ''' string counts as Nothing here.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strFnc As String, StrTBTyp As String
            If ViewState("ScrType") <> Nothing Then
                StrTBTyp = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                StrTBTyp = "Y"
            Else
                StrTBTyp = "N"
            End If

            HdnScrType.Value = Trim(StrTBTyp)

            ' The same type letter is written to HdnScrType and passed to both client calls, so
            ' the rebuilt toolbar and the hidden field agree.
            strFnc = "<SCRIPT language='javascript'>" & "objTB.Build('" & Trim(StrTBTyp) & "');" & "objTB.fnChangeTBBtn('" & Trim(StrTBTyp) & "');" & "</SCRIPT>"
            Page.RegisterStartupScript("ChangeToPreTBAction", strFnc)
        Catch
            Throw
        End Try
    End Sub


    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFoc As String
            ' The client script focuses the element only when it is not disabled, so a read-only
            ' page does not error on focus.
            strFoc = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            Page.RegisterStartupScript("focus", strFoc)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' strTaskGroup is raw JavaScript wrapped in script tags. Calls from PB register under a
    ''' separate key, so both a normal and a default task script can run in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim TaskFunc As String
            TaskFunc = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                Page.RegisterStartupScript("OMTask", TaskFunc)
            Else
                Page.RegisterStartupScript("DefaultOMTask", TaskFunc)
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Blanks seven control-behaviour columns in every row of TBLOMTASK but keeps the rows
    ''' themselves. An empty table leaves the data untouched.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intcount As Integer
            Dim drowFldsRow As DataRow

            For intcount = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drowFldsRow = dsFlds.Tables("TBLOMTASK").Rows(intcount)
                drowFldsRow("CTLID") = ""
                drowFldsRow("ENABLE") = ""
                drowFldsRow("VISIBLE") = ""
                drowFldsRow("READONLY") = ""
                drowFldsRow("ROWHIDE") = ""
                drowFldsRow("CLEARCTL") = ""
                drowFldsRow("FOCUSTOCTRL") = ""
            Next

        Catch
            Throw
        End Try
    End Sub


    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim intCnt As Integer
            Dim xmlNodList As XmlNodeList
            Dim xmlnod As XmlNode
            Dim strPGDP As String
            strPGDP = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            For intCnt = 0 To DView.Count - 1
                ' Mid starts after the page code plus one separator character. For a page code
                ' "ABC" and the name "ABC_SI_No", it reads from position 5 and yields "SI_No".
                Dim StrXpath As String = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intCnt).Item("Name"), strPGDP.Length + 2) & "']/PageCtlName"
                xmlnod = xmlDoc.SelectSingleNode(StrXpath)

                If Not IsNothing(xmlnod) Then
                    ' Only the first PageCtlCaption under the matching Table node is overwritten.
                    ' A control with no node or no caption element is skipped.
                    xmlNodList = xmlnod.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodList.Count > 0 Then
                        xmlNodList.Item(0).InnerText = DView.Item(intCnt).Item("Value")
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
            Dim dRel As DataRelation
            Dim i As Integer
            Dim StrXml As String
            Dim StrMID As String
            Dim xmlDs As New XmlDocument


            ' MID comes from the query string when present and otherwise from part 1 of
            ' HdnPageQryStrVal, the same source that ProcMainPgOpenAction sends as MID.
            If Request.QueryString("MID") <> "" Then
                StrMID = Request.QueryString("MID")
            Else
                StrMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins the user id, part 2 of the hidden value, today's date in
            ' the application date format, two spaces and the current time of day.
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMID, Session("evJobRole"))

            ds.DataSetName = "menubars"

            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"

                ' When the first column of the first table is named "Exit", the menu is hidden and
                ' nothing more is built.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                ds.Tables(1).TableName = "items"
                ' Relations are created with constraints, so the parent column must hold unique
                ' values. Nested relations make GetXml write child rows inside their parent rows.
                dRel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                ds.Relations.Add(dRel)
                dRel.Nested = True
            End If


            ' This loop renames table 1 again, from "items" to "items1". Each further level is
            ' linked by its second column to the next table's first column. With three tables the
            ' result is menus, then items1, then items2, each nested in the one before.
            For i = 1 To ds.Tables.Count - 1
                ds.Tables(i).TableName = "items" & i
                If i + 1 <= ds.Tables.Count - 1 Then
                    dRel = New DataRelation("items" & i, ds.Tables(i).Columns(1), ds.Tables(i + 1).Columns(0), True)
                    ds.Relations.Add(dRel)
                    dRel.Nested = True
                End If
            Next

            StrXml = ds.GetXml

            ' The numbered tags are collapsed back to a single "items" element name, so every
            ' level of the menu XML uses the same tag.
            If ds.Tables.Count > 1 Then
                For i = 1 To ds.Tables.Count - 1
                    StrXml = Replace(StrXml, "<items" & i & ">", "<items>")
                    StrXml = Replace(StrXml, "</items" & i & ">", "</items>")
                Next
            End If

            ' With no tables at all, Xml2 is neither loaded nor shown and keeps its previous
            ' visibility.
            If ds.Tables.Count > 0 Then
                xmlDs.LoadXml(StrXml)
                Xml2.Document = xmlDs
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try

    End Sub


    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strFnc As String
            ' Backslashes are doubled so the path survives inside a JavaScript single-quoted
            ' string. For example, "C:\r\a" is written as "C:\\r\\a" and reads back in the browser
            ' as "C:\r\a".
            StrReportPath = StrReportPath.Replace("\", "\\")
            strFnc = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            Page.RegisterStartupScript("OpenReport", strFnc)


        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Each label gets its text from FnAsgnCaptn, which is given the page XML, a fixed English
    ''' caption, the control key and a resource lookup. The lookup key is the page code, an
    ''' underscore and the control key, read in the current language.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try

            Dim StrScrCD As String
            StrScrCD = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Rephasement Register", "PGCaption", objTdll.FNReadResource(StrScrCD & "_" & "PGCaption", strlang, "CAPTION"))
            LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(StrScrCD & "_" & "SI_No", strlang, "CAPTION"))
            LTXTLANo.Text = FnAsgnCaptn(xmlDoc, "LANo", "LANo", objTdll.FNReadResource(StrScrCD & "_" & "LANo", strlang, "CAPTION"))
            LTXTBranch_Id.Text = FnAsgnCaptn(xmlDoc, "Branch Id", "Branch_Id", objTdll.FNReadResource(StrScrCD & "_" & "Branch_Id", strlang, "CAPTION"))
            LTXTProduct_Name.Text = FnAsgnCaptn(xmlDoc, "Product Name", "Product_Name", objTdll.FNReadResource(StrScrCD & "_" & "Product_Name", strlang, "CAPTION"))
            LTXTLoan_Acc_No.Text = FnAsgnCaptn(xmlDoc, "Loan Acc No", "Loan_Acc_No", objTdll.FNReadResource(StrScrCD & "_" & "Loan_Acc_No", strlang, "CAPTION"))
            LTXTName_Of_The_Borrower.Text = FnAsgnCaptn(xmlDoc, "Name Of The Borrower", "Name_Of_The_Borrower", objTdll.FNReadResource(StrScrCD & "_" & "Name_Of_The_Borrower", strlang, "CAPTION"))
            LTTDAs_On_Date_TEXT.Text = FnAsgnCaptn(xmlDoc, "As On Date", "As_On_Date", objTdll.FNReadResource(StrScrCD & "_" & "As_On_Date", strlang, "CAPTION"))
            LTTNOrg_Sanction_Amt.Text = FnAsgnCaptn(xmlDoc, "Original Sanction Amount", "Org_Sanction_Amt", objTdll.FNReadResource(StrScrCD & "_" & "Org_Sanction_Amt", strlang, "CAPTION"))
            LTTNPrin_Bal_OutStanding.Text = FnAsgnCaptn(xmlDoc, "Principal Balance OutStanding", "Prin_Bal_OutStanding", objTdll.FNReadResource(StrScrCD & "_" & "Prin_Bal_OutStanding", strlang, "CAPTION"))
            LTXTOrg_Repay_Period.Text = FnAsgnCaptn(xmlDoc, "Original Repayment Period", "Org_Repay_Period", objTdll.FNReadResource(StrScrCD & "_" & "Org_Repay_Period", strlang, "CAPTION"))
            LTTNAmt_Rephased.Text = FnAsgnCaptn(xmlDoc, "Amount Rephased", "Amt_Rephased", objTdll.FNReadResource(StrScrCD & "_" & "Amt_Rephased", strlang, "CAPTION"))
            LTTDDat_Of_Rephasement_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Rephasement", "Dat_Of_Rephasement", objTdll.FNReadResource(StrScrCD & "_" & "Dat_Of_Rephasement", strlang, "CAPTION"))
            LTXTRephase_Period.Text = FnAsgnCaptn(xmlDoc, "Rephasement Period", "Rephase_Period", objTdll.FNReadResource(StrScrCD & "_" & "Rephase_Period", strlang, "CAPTION"))
            LTTNRat_Of_Int_Rephase.Text = FnAsgnCaptn(xmlDoc, "Rate Of Interest at the Time Of Rephasement", "Rat_Of_Int_Rephase", objTdll.FNReadResource(StrScrCD & "_" & "Rat_Of_Int_Rephase", strlang, "CAPTION"))
            LMULInt_Penalty_Chages_Paid.Text = FnAsgnCaptn(xmlDoc, "Whether Upto Interest Penalty Charges Paid", "Int_Penalty_Chages_Paid", objTdll.FNReadResource(StrScrCD & "_" & "Int_Penalty_Chages_Paid", strlang, "CAPTION"))
            LMULReason_Rephase.Text = FnAsgnCaptn(xmlDoc, "Reason For Rephasement", "Reason_Rephase", objTdll.FNReadResource(StrScrCD & "_" & "Reason_Rephase", strlang, "CAPTION"))
            LTXTManager_Provide_Loan.Text = FnAsgnCaptn(xmlDoc, "Manager Who Originally Provide The Loan", "Manager_Provide_Loan", objTdll.FNReadResource(StrScrCD & "_" & "Manager_Provide_Loan", strlang, "CAPTION"))


        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
