Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    Public Function FnGetDraftValues() As String
        Try
            Dim RtnEnt() As String
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then TimeSpan.ToString
            ' of the time of day, so 14:05:09.25 gives "<date>  14:05:09.2500000". The trailing
            ' False is passed straight to FnChangeColValues.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' FnAssignToDataset must run first so the XML built from ColnEntVar and dsFlds
            ' reflects what is currently on the form. The returned array is read at index 0 and
            ' index 1 only, so the call must return at least two elements.
            RtnEnt = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the reply is handed to FuncGetXMLString together with the same
            ' collection and dataset. This happens before FnExecuteTask runs, so that task sees
            ' the dataset as it stands after the reply.
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            ' Element 0 of the reply is the function's result, the same value kept in strError.
            FnGetDraftValues = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace, so callers
            ' see the failure as if there were no Try block.
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Try
            Dim RtnEnt() As String
            ' Follows the same sequence as FnGetDraftValues: copy the controls into the dataset,
            ' stamp evDateTime, send, process element 1 of the reply, then run FnExecuteTask. Only
            ' the data-manager call differs, FnDeleteFrmDB instead of FnFetchFrmDB.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            RtnEnt = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnEnt(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Dim strError As String
            strError = RtnEnt(0)
            ' Element 0 of the delete reply becomes the return value, and element 1 has already
            ' been passed back through FuncGetXMLString.
            FnDeleteValues = RtnEnt(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the dataset every other method here relies on: three tables, each with exactly one
    ''' row. The other methods index those tables by name and always work on Rows(0), so this must
    ''' run before any of them.
    ''' </summary>
    Public Function FnInitDataset() As Object
        Try
            dsFlds = New DataSet
            ' DataSetName is the root element name whenever the dataset is written out as XML.
            dsFlds.DataSetName = "DETAIL"
            Dim dtrow As DataRow
            Dim dtCol As DataColumnCollection
            Dim strTableName As String
            strTableName = "TBLCONTROL"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            ' The row is added before any columns exist. Columns added afterwards appear in that
            ' row with their default value, DBNull.
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("AcctID", Type.GetType("System.String"))
                .Add("LODNo", Type.GetType("System.String"))
                .Add("Address", Type.GetType("System.String"))
                .Add("LienBrID", Type.GetType("System.String"))
                .Add("DLienBrID", Type.GetType("System.String"))
                .Add("LienPrdID", Type.GetType("System.String"))
                .Add("DLienPrdID", Type.GetType("System.String"))
                .Add("LienAcctID", Type.GetType("System.String"))
                .Add("LienLoanAmount", Type.GetType("System.String"))
                .Add("OpeningDate", Type.GetType("System.String"))
                .Add("ExpiryDate", Type.GetType("System.String"))
                .Add("LienROI", Type.GetType("System.String"))
                .Add("BankName", Type.GetType("System.String"))
                .Add("BranchName", Type.GetType("System.String"))
                ' LoanAmount and ROI are the only Double columns in TBLCONTROL. The rest of the
                ' code treats them differently: it reads them as "Double", fills them from
                ' NumericValue and resets them to 0 rather than "".
                .Add("LoanAmount", Type.GetType("System.Double"))
                .Add("DateOfSanction", Type.GetType("System.String"))
                .Add("DateOfExpiry", Type.GetType("System.String"))
                .Add("ROI", Type.GetType("System.Double"))
                .Add("TransactionDate", Type.GetType("System.String"))
                .Add("DODUnderLein", Type.GetType("System.String"))
                .Add("JVNO", Type.GetType("System.String"))
                .Add("HDNAddress", Type.GetType("System.String"))
                .Add("HDNAdddressReadOnly", Type.GetType("System.String"))
                .Add("InterestParameters", Type.GetType("System.String"))
                .Add("OprBrID", Type.GetType("System.String"))
            End With
            ' TBLCONTROLDEF holds the page-definition values kept in hidden fields rather than in
            ' visible inputs.
            strTableName = "TBLCONTROLDEF"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' TBLOMTASK has per-control state columns (enable, visible, read-only, row hide,
            ' clear, focus). Its row is reset by ProcClearOMTaskDS and read by FnGetOMTaskGroup.
            strTableName = "TBLOMTASK"
            dsFlds.Tables.Add(strTableName)
            dtrow = dsFlds.Tables(strTableName).NewRow
            dsFlds.Tables(strTableName).Rows.Add(dtrow)
            dtCol = dsFlds.Tables(strTableName).Columns
            With dtCol
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies every form control into row 0 of the three tables, the reverse of FnRetriveFromDs.
    ''' FnGetDraftValues and FnDeleteValues call it before serialising, so a control left out here
    ''' never reaches the data manager.
    ''' </summary>
    Public Function FnAssignToDataset() As Object
        Try
            Dim dtrow As DataRow
            ' FnInitDataset adds one row per table, but this guard keeps Rows(0) valid if the
            ' table holds none when this runs, for example after it has been reloaded from a
            ' reply.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("AcctID") = TXTAcctID.Text.ToString()
                .Item("LODNo") = TXTLODNo.Text.ToString()
                ' Address and HDNAddress both take the same hidden field. On the way back,
                ' FnRetriveFromDs fills that hidden field from the Address column only.
                .Item("Address") = HDNHDNAddress.Value.ToString()
                .Item("LienBrID") = TXTLienBrID.Text.ToString()
                .Item("DLienBrID") = DTXTLienBrID.Text.ToString()
                .Item("LienPrdID") = TXTLienPrdID.Text.ToString()
                .Item("DLienPrdID") = DTXTLienPrdID.Text.ToString()
                .Item("LienAcctID") = TXTLienAcctID.Text.ToString()
                .Item("LienLoanAmount") = TXTLienLoanAmount.Text.ToString()
                .Item("OpeningDate") = TXTOpeningDate.Text.ToString()
                .Item("ExpiryDate") = TXTExpiryDate.Text.ToString()
                .Item("LienROI") = TXTLienROI.Text.ToString()
                .Item("BankName") = TXTBankName.Text.ToString()
                .Item("BranchName") = TXTBranchName.Text.ToString()
                ' NumericValue is stored in a Double column. A blank text value would fail
                ' conversion, which is why FnClearDataset uses 0 here.
                .Item("LoanAmount") = TTNLoanAmount.NumericValue
                .Item("DateOfSanction") = TTDDateOfSanction.Text.ToString()
                .Item("DateOfExpiry") = TTDDateOfExpiry.Text.ToString()
                .Item("ROI") = TTNROI.NumericValue
                .Item("TransactionDate") = TTDTransactionDate.Text.ToString()
                ' This reads SelectedItem, so the list must have a selected item; with no
                ' selection SelectedItem is Nothing and the line throws.
                .Item("DODUnderLein") = CBODODUnderLein.SelectedItem.Value.ToString()
                .Item("JVNO") = TXTJVNO.Text.ToString()
                .Item("HDNAddress") = HDNHDNAddress.Value.ToString()
                .Item("HDNAdddressReadOnly") = HDNHDNAdddressReadOnly.Value.ToString()
                .Item("InterestParameters") = HDNInterestParameters.Value.ToString()
                ' OprBrID is written from the hidden field, but FnRetriveFromDs refills that field
                ' from the session, not from this column.
                .Item("OprBrID") = HDNOprBrID.Value.ToString()
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' The guard above guarantees TBLOMTASK has a row before ProcClearOMTaskDS is given the
            ' dataset.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Pushes row 0 of each table back into the controls and fills the record-status labels, the
    ''' reverse of FnAssignToDataset. Every value goes through FnChkDBNull with the column's type
    ''' name before CStr.
    ''' </summary>
    Public Function FnRetriveFromDs() As Object
        Try
            ' The four status labels come from FnRtnColValue rather than from dsFlds, so they are
            ' filled even when the tables are empty.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dtrow As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                TXTAcctID.Text = CStr(FnChkDBNull(.Item("AcctID"), "String"))
                TXTLODNo.Text = CStr(FnChkDBNull(.Item("LODNo"), "String"))
                HDNHDNAddress.Value = CStr(FnChkDBNull(.Item("Address"), "String"))
                TXTLienBrID.Text = CStr(FnChkDBNull(.Item("LienBrID"), "String"))
                DTXTLienBrID.Text = CStr(FnChkDBNull(.Item("DLienBrID"), "String"))
                TXTLienPrdID.Text = CStr(FnChkDBNull(.Item("LienPrdID"), "String"))
                DTXTLienPrdID.Text = CStr(FnChkDBNull(.Item("DLienPrdID"), "String"))
                TXTLienAcctID.Text = CStr(FnChkDBNull(.Item("LienAcctID"), "String"))
                TXTLienLoanAmount.Text = CStr(FnChkDBNull(.Item("LienLoanAmount"), "String"))
                TXTOpeningDate.Text = CStr(FnChkDBNull(.Item("OpeningDate"), "String"))
                TXTExpiryDate.Text = CStr(FnChkDBNull(.Item("ExpiryDate"), "String"))
                TXTLienROI.Text = CStr(FnChkDBNull(.Item("LienROI"), "String"))
                TXTBankName.Text = CStr(FnChkDBNull(.Item("BankName"), "String"))
                TXTBranchName.Text = CStr(FnChkDBNull(.Item("BranchName"), "String"))
                ' The numeric boxes are filled through Text with the "Double" type name, while
                ' FnAssignToDataset reads them back through NumericValue.
                TTNLoanAmount.Text = CStr(FnChkDBNull(.Item("LoanAmount"), "Double"))
                TTDDateOfSanction.Text = CStr(FnChkDBNull(.Item("DateOfSanction"), "String"))
                TTDDateOfExpiry.Text = CStr(FnChkDBNull(.Item("DateOfExpiry"), "String"))
                TTNROI.Text = CStr(FnChkDBNull(.Item("ROI"), "Double"))
                TTDTransactionDate.Text = CStr(FnChkDBNull(.Item("TransactionDate"), "String"))
                ' ClearSelection must come first. A DropDownList with two items marked Selected
                ' throws when rendered, and this line alone would leave the old selection set.
                CBODODUnderLein.ClearSelection()
                ' The stored value must match one of the list's item values. If none matches,
                ' FindByValue returns Nothing and setting Selected raises a
                ' NullReferenceException.
                CBODODUnderLein.Items.FindByValue(FnChkDBNull(.Item("DODUnderLein"), "String")).Selected = True
                TXTJVNO.Text = CStr(FnChkDBNull(.Item("JVNO"), "String"))
                HDNHDNAdddressReadOnly.Value = CStr(FnChkDBNull(.Item("HDNAdddressReadOnly"), "String"))
                HDNInterestParameters.Value = CStr(FnChkDBNull(.Item("InterestParameters"), "String"))
                ' The operating branch always comes from Session("evBrId"), whatever OprBrID holds
                ' in the dataset. An empty session entry makes CStr give "".
                HDNOprBrID.Value = CStr(Session("evBrId"))
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CStr(FnChkDBNull(.Item("HDU_PK_ID"), "String"))
                HDN_URL.Value = CStr(FnChkDBNull(.Item("URL"), "String"))
                HdnDynTlBrChange.Value = CStr(FnChkDBNull(.Item("DynTlBrChange"), "String"))
                HDNDisableAll.Value = CStr(FnChkDBNull(.Item("DisableAll"), "String"))
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            End If
            ' FnGetOMTaskGroup is called only after TBLOMTASK is known to have a row.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks the non-key inputs and hidden fields. TXTAcctID is left alone because it is the key
    ''' and is cleared only by FnClearKeyCtls, so a caller can reset the details while keeping the
    ''' account.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            TXTLODNo.Text = ""
            HDNHDNAddress.Value = ""
            TXTLienBrID.Text = ""
            DTXTLienBrID.Text = ""
            TXTLienPrdID.Text = ""
            DTXTLienPrdID.Text = ""
            TXTLienAcctID.Text = ""
            TXTLienLoanAmount.Text = ""
            TXTOpeningDate.Text = ""
            TXTExpiryDate.Text = ""
            TXTLienROI.Text = ""
            TXTBankName.Text = ""
            TXTBranchName.Text = ""
            TTNLoanAmount.Text = ""
            TTDDateOfSanction.Text = ""
            TTDDateOfExpiry.Text = ""
            TTNROI.Text = ""
            TTDTransactionDate.Text = ""
            ' Clearing the selection leaves a DropDownList showing its first item, so the next
            ' FnAssignToDataset stores that item's value rather than an empty one.
            CBODODUnderLein.ClearSelection()
            TXTJVNO.Text = ""
            HDNHDNAdddressReadOnly.Value = ""
            HDNInterestParameters.Value = ""
            HDNOprBrID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears only the key field, TXTAcctID, which FnClearCtls deliberately skips.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            TXTAcctID.Text = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                ' Focus goes to TXTLODNo in both the child and the standalone case, and only when
                ' that box is enabled.
                If TXTLODNo.Enabled Then SetFocus("TXTLODNo")
            Else
                If TXTLODNo.Enabled Then SetFocus("TXTLODNo")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the editable non-key inputs. TXTAcctID is governed by FnEnableKeyCtls, and
    ''' DTXTLienBrID, DTXTLienPrdID and the hidden fields are not touched here.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTLODNo.Enabled = Enabled
            TXTLienBrID.Enabled = Enabled
            TXTLienPrdID.Enabled = Enabled
            TXTLienAcctID.Enabled = Enabled
            TXTLienLoanAmount.Enabled = Enabled
            TXTOpeningDate.Enabled = Enabled
            TXTExpiryDate.Enabled = Enabled
            TXTLienROI.Enabled = Enabled
            TXTBankName.Enabled = Enabled
            TXTBranchName.Enabled = Enabled
            TTNLoanAmount.Enabled = Enabled
            TTDDateOfSanction.Enabled = Enabled
            TTDDateOfExpiry.Enabled = Enabled
            TTNROI.Enabled = Enabled
            TTDTransactionDate.Enabled = Enabled
            CBODODUnderLein.Enabled = Enabled
            TXTJVNO.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ' These are HTML controls that expose Disabled rather than Enabled, hence the
            ' negation: Enabled = True gives Disabled = False.
            ADDAddress.Disabled = Not Enabled
            BTNBTNInterestParameters.Disabled = Not Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTAcctID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the finder button beside TXTAcctID. Its class is swapped between "find" and
    ''' "finddisabled" so the styling follows its state, and FnShowNonKeyFlds passes it the opposite
    ''' flag to the non-key controls.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTAcctID.Disabled = Not Enabled
            ' The class attribute is removed first so that each call leaves exactly one class
            ' value, whichever branch follows.
            TTFTXTAcctID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Does for the four finder buttons of the non-key fields (bank name, lien account, lien
    ''' branch, lien product) what FnEnableSubKeyCtls does for the key finder: it sets Disabled and
    ''' swaps the same two class names.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBankName.Disabled = Not Enabled
            TTFTXTLienAcctID.Disabled = Not Enabled
            TTFTXTLienBrID.Disabled = Not Enabled
            TTFTXTLienPrdID.Disabled = Not Enabled
            TTFTXTBankName.Attributes.Remove("Class")
            TTFTXTLienAcctID.Attributes.Remove("Class")
            TTFTXTLienBrID.Attributes.Remove("Class")
            TTFTXTLienPrdID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBankName.Attributes.Add("Class", "find")
                TTFTXTLienAcctID.Attributes.Add("Class", "find")
                TTFTXTLienBrID.Attributes.Add("Class", "find")
                TTFTXTLienPrdID.Attributes.Add("Class", "find")
            Else
                TTFTXTBankName.Attributes.Add("Class", "finddisabled")
                TTFTXTLienAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTLienBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTLienPrdID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets row 0 of each table to empty values instead of removing rows. The other methods can
    ''' therefore keep addressing Rows(0) without re-running FnInitDataset.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim UpRow As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("AcctID") = ""
                .Item("LODNo") = ""
                .Item("Address") = ""
                .Item("LienBrID") = ""
                .Item("DLienBrID") = ""
                .Item("LienPrdID") = ""
                .Item("DLienPrdID") = ""
                .Item("LienAcctID") = ""
                .Item("LienLoanAmount") = ""
                .Item("OpeningDate") = ""
                .Item("ExpiryDate") = ""
                .Item("LienROI") = ""
                .Item("BankName") = ""
                .Item("BranchName") = ""
                ' The Double columns get 0 because assigning "" to a Double column raises a
                ' conversion error; every String column gets "".
                .Item("LoanAmount") = 0
                .Item("DateOfSanction") = ""
                .Item("DateOfExpiry") = ""
                .Item("ROI") = 0
                .Item("TransactionDate") = ""
                .Item("DODUnderLein") = ""
                .Item("JVNO") = ""
                .Item("HDNAddress") = ""
                .Item("HDNAdddressReadOnly") = ""
                .Item("InterestParameters") = ""
                .Item("OprBrID") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(UpRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                UpRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(UpRow)
            End If
            ' As in FnAssignToDataset, the TBLOMTASK row is ensured before ProcClearOMTaskDS runs
            ' on the dataset.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With SetXml = True, it copies one cell, row 0 of TableName at column CtlName, into Hdnxml;
    ''' with False it does nothing. For example, ("InterestParameters", "TBLCONTROL", True) puts
    ''' that stored string into Hdnxml.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
            Try
                If SetXml Then
                    ' The table and column names must exist, or the lookup throws. A DBNull cell
                    ' cannot convert to String and raises InvalidCastException.
                    Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
                End If
            Catch
                Throw
            End Try
        End Function

    ''' <summary>
    ''' Switches the form between key entry and detail entry: the non-key controls and their finders
    ''' get ShwNonKeyflds, and the key control and its finder get the opposite. With True the
    ''' details open, TXTAcctID and its finder are disabled and focus goes to TXTLODNo; with False
    ''' the reverse, and focus goes through FnFocusToFirstKCtl.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page every parent-form group is disabled whatever the flag. On a
            ' standalone page the parent groups follow the same key/non-key split as this page's
            ' controls.
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' IsSetFocus = False lets a caller change enablement without moving the cursor, as the
            ' optional parameter defaults to True.
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

End Class
