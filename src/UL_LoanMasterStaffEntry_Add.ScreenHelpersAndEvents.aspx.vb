Partial Public Class UL_LoanMasterStaffEntry_Add
    Inherits System.Web.UI.Page

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOVehType"
                    FnFillcombo(CBOVehType, "VEHTYPE")
                Case "CBORecType"
                    FnFillcombo(CBORecType, "RECTYPE")
            End Select
        Catch
            ' Rethrows the exception unchanged, so the failure reaches whichever event handler
            ' started the call.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the dropdown from the list the service returns for strPurpose, and keeps the user's
    ''' earlier choice when that value is still in the new list. The reply XML is turned into a
    ''' DataSet. Its first table supplies one item per row, after a placeholder item. Nothing is
    ''' returned explicitly. When the reply holds no tables, only the placeholder is left.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String) As Object
        Dim TblDt As DataTable
        Dim dsReport As DataSet
        Dim StrSelectStr As String
        Dim StrSelectCode As String
        Dim i As Integer
        Dim Cnt As Integer
        Try
            ' Stamps evDateTime with today's date in Global_asax.DateFormat, two spaces, then the
            ' time of day. The save, fetch, delete, event and init round trips later in this class
            ' set the same stamp before the dataset is serialized.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrSelectStr = "<Select>"
            StrSelectCode = ""
            ' The entity values and dsFlds are serialized by FuncSetXMLString and sent with the
            ' purpose key to FnRtnListItem. objTdll.FnXMLToDS turns the XML reply back into a
            ' DataSet.
            dsReport = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is read before Items.Clear wipes it, so the choice can be
            ' restored after the refill. When nothing is selected, the saved code stays "".
            If Not IsNothing(ctrlName.SelectedItem) Then
                StrSelectStr = ctrlName.SelectedItem.Text
                StrSelectCode = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' The first item is always the "<Select>" placeholder with an empty value. A saved
            ' code of "" therefore reselects the placeholder.
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsReport.Tables.Count > 0 Then
                TblDt = dsReport.Tables(0)
                If TblDt.Rows.Count > 0 Then
                    Cnt = TblDt.Rows.Count - 1
                    For i = 0 To Cnt
                        ' With two or more columns, column 0 becomes the item text and column 1
                        ' its value. A one-column table uses column 0 for both. For example, a row
                        ' ("Car","C") gives text Car and value C, while a row ("Car") gives text
                        ' Car and value Car.
                        If TblDt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(TblDt.Rows(i)(0), TblDt.Rows(i)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(TblDt.Rows(i)(0), TblDt.Rows(i)(0)))
                        End If
                    Next
                End If
                TblDt = Nothing
            End If
            ' FindByValue returns Nothing when the saved code is not in the refilled list. No item
            ' is then explicitly selected, and the dropdown falls back to its first item, the
            ' placeholder.
            Dim SelItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(StrSelectCode, "String"))
            If SelItem IsNot Nothing Then SelItem.Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parses a key string split on StrSeperator. Element 3 is copied into TXTLonID, and element 2
    ''' chooses the toolbar action. Elements 0 and 1 are not used here, and elements after 3 are
    ''' ignored.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim ArrySess() As String
            Dim i As Integer
            ArrySess = Split(KeyWords, StrSeperator)
            ' The Select inside the loop acts only at index 3. A string with three or fewer parts
            ' therefore leaves TXTLonID untouched.
            For i = 3 To ArrySess.Length - 1
                Select Case i
                    Case 3
                        DirectCast(TXTLonID, TextBox).Text = ArrySess(3).ToString()
                End Select
            Next
            ' An action of "C" stores C in ToolTxt but runs FnToolbarActions with "M". An empty
            ' action becomes "Z". Any other action is stored and run as given. For example, parts
            ' x, y, V, L01 put L01 into TXTLonID and run FnToolbarActions("V", True).
            If ArrySess.Length > 2 Then
                Select Case ArrySess(2)
                    Case "C"
                        ToolTxt.Value = ArrySess(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = ArrySess(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts, ToolTxt becomes "Z" but FnToolbarActions is not
                ' called, unlike the empty-action case above.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns fixed caption XML: a DETAIL root with one Table element per page control, each
    ''' pairing a PageCtlName with its display caption. FnAsgnCaptn queries documents of this same
    ''' DETAIL/Table/PageCtlName shape to replace one caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>BrName</PageCtlName>    <PageCtlCaption>Branch Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>City</PageCtlName>    <PageCtlCaption>City</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterestRate</PageCtlName>    <PageCtlCaption>Rate of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntInstAmt</PageCtlName>    <PageCtlCaption>Interest Installment Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntRecPerd</PageCtlName>    <PageCtlCaption>Interest Recovery Period</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntRecStrtDte</PageCtlName>    <PageCtlCaption>Interest Recovery Start Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonAcctNo</PageCtlName>    <PageCtlCaption>Loan Account No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonAmt</PageCtlName>    <PageCtlCaption>Loan Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonDte</PageCtlName>    <PageCtlCaption>Loan Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonExpyDte</PageCtlName>    <PageCtlCaption>Loan Expiry Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonID</PageCtlName>    <PageCtlCaption>Loan ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LonType</PageCtlName>    <PageCtlCaption>Loan Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LSODte</PageCtlName>    <PageCtlCaption>LSO Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LSONo</PageCtlName>    <PageCtlCaption>LSO No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MoratPrdDays</PageCtlName>    <PageCtlCaption>Moratorium Period Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MoratPrdMnth</PageCtlName>    <PageCtlCaption>Moratorium Periods Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Name</PageCtlName>    <PageCtlCaption>Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Oprbrid</PageCtlName>    <PageCtlCaption>Oprbrid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>LoanMasterStaffEntry</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Phone</PageCtlName>    <PageCtlCaption>Phone</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Pincode</PageCtlName>    <PageCtlCaption>Pincode</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrinInstAmt</PageCtlName>    <PageCtlCaption>Principal Installment Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrinRecPerdDays</PageCtlName>    <PageCtlCaption>Principal Recovery Period Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrinRecPerdMnths</PageCtlName>    <PageCtlCaption>Principal Recovery Period Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrinRecPerdYrs</PageCtlName>    <PageCtlCaption>Principal Recovery Period Yrs</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrinRecStrtDte</PageCtlName>    <PageCtlCaption>Principal Recovery Start Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RecType</PageCtlName>    <PageCtlCaption>Recovery Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RepayPerd</PageCtlName>    <PageCtlCaption>Repayment Period</PageCtlCaption>  </Table>  <Table>    <PageCtlName>State</PageCtlName>    <PageCtlCaption>State</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Street</PageCtlName>    <PageCtlCaption>Street</PageCtlCaption>  </Table>  <Table>    <PageCtlName>VehType</PageCtlName>    <PageCtlCaption>Vehicle Type</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Handles a server-side text change of the loan account number. The event is first sent to the
    ''' service through FnUIEventRtnFuncs, which also reads the reply back into dsFlds and runs any
    ''' tasks the reply names.
    ''' </summary>
    Private Sub TXTLonAcctNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTLonAcctNo.TextChanged
        Dim AryMsg As Object, StrScript As String
        Try
            TXTLonAcctNo.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            AryMsg = FnUIEventRtnFuncs("TXTLonAcctNo", "TextChanged")
            ' Any result other than "-1" takes the message path. ViewState records which control
            ' raised the event, and the message page is shown for the current toolbar mode.
            ' Task-group properties are then reapplied, and the controls are not refilled from the
            ' dataset.
            If AryMsg <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTLonAcctNo"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' On "-1", the reply values are pushed into the controls and the session values the
            ' service asked for are stored. Any evOMSplValue script is then registered to run on
            ' load.
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrScript = FnRtnColValue("evOMSplValue")
                ' The script is registered under this control's name. RegisterStartupScript
                ' ignores a second script with the same key in one request.
                RegisterStartupScript("TXTLonAcctNo", StrScript)
            End If
            SetFocus("TXTLonAcctNo")
        Catch Excp As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as the account-number handler. The ViewState marker, the script key
    ''' and the focus target name the moratorium-days box instead.
    ''' </summary>
    Private Sub TXTMoratPrdDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTMoratPrdDays.TextChanged
        Dim AryMsg As Object, StrScript As String
        Try
            TXTMoratPrdDays.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            AryMsg = FnUIEventRtnFuncs("TXTMoratPrdDays", "TextChanged")
            If AryMsg <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTMoratPrdDays"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("TXTMoratPrdDays", StrScript)
            End If
            SetFocus("TXTMoratPrdDays")
        Catch Excp As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the interest-parameter dialog on the client. The server reads and writes no data here;
    ''' it only registers the script.
    ''' </summary>
    Private Sub BTNInterestRate_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNInterestRate.ServerClick
        Try
            Dim strTag As String = ""
            ' strTag is "Y" when the mode is V, U or H, and empty otherwise. The dialog receives
            ' it as argobject.strtag.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then strTag = "Y"
            Dim strScript As String
            ' The script passes the hidden HDNIntParam and HDNROI values to UL_IntParam.aspx in a
            ' modal dialog. It writes the dialog's str and roi results back into the same hidden
            ' fields, which FnAssignToDataset copies into the IntParam and ROI columns.
            strScript = "<script language='javascript'>var objInt=new Object(); var argobject=new Object();argobject.strtag='" & strTag & "'; argobject.str=document.getElementById('HDNIntParam').value; argobject.roi=document.getElementById('HDNROI').value; objInt=window.showModalDialog('/Includes/UL_IntParam.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');document.getElementById('HDNIntParam').value=objInt.str;document.getElementById('HDNROI').value=objInt.roi;document.getElementById('BTNInterestRate').focus();</script>"
            RegisterStartupScript("InterestRate", strScript)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
