Option Strict Off
Imports Xunit

' Top scores, loan on security and staff loan master entry registers.
Public Class LoanRegistersTests
    ''' <summary>
    ''' "K" plus the tick count modulo 10,000,000,000. One key serves the whole class; tests sharing
    ''' a table add their own prefix ("A", "E", "LA", "W").
    ''' </summary>
    Private Shared ReadOnly Key As String = "K" & (DateTime.Now.Ticks Mod 10000000000L)
    ''' <summary>
    ''' The XML the interest rate dialog would hand back. It is posted straight into hidden fields,
    ''' since no script runs in these tests.
    ''' </summary>
    Private Const IntP As String = "<NewDataSet><IntParam><ROI>8.5</ROI><PenalROI>2</PenalROI></IntParam></NewDataSet>"

    ' Posts the page back as its control's change (AutoPostBack) or button click does.
    Private Shared Sub Post(Reg As Register, target As String, fields As Dictionary(Of String, String))
        ' Unlike Register.Post, Path is not updated from the answer, so this fits postbacks that
        ' stay on the same page.
        Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, fields, target)
    End Sub

    <Fact>
    Public Sub TopScores_NewConfirm_StoresUnauthorisedRecord()
        Dim Reg As New Register("maker1", "maker1", "UL_TopScores_Add.aspx")
        Assert.Contains(">Name of the student<", Reg.Html)
        ' The key is set with "N" before "C"; the other fields go with "C".
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTSlNo", Key}})
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTStudName", "Asha"}, {"TTNPercentge", "97.5"}, {"TTDPaymentDt", "02/12/2026"}, {"CBOWheReject", "N"}, {"MULRemarks", "gold <medal>"}})
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        ' Numbers come back typed (97.5 as Double), while the date comes back as the same text
        ' that was typed.
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal(97.5, Scalar("SELECT Percentge FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal("N", Scalar("SELECT WheReject FROM CRT_tTopScores WHERE SlNo = @p0", Key))
        Assert.Equal("02/12/2026", Scalar("SELECT PaymentDt FROM CRT_tTopScores WHERE SlNo = @p0", Key))
    End Sub

    <Fact>
    Public Sub LoanOfSecurity_NewConfirm_StoresUnauthorisedRecord()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanOfSecurity_Add.aspx")
        Assert.Contains(">Date Of Sanction<", Reg.Html)
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTAcctID", Key}})
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTLODNo", "LOD9"}, {"TTNLoanAmount", "80000"}, {"TTDDateOfSanction", "03/12/2026"}, {"CBODODUnderLein", "Y"}})
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", Key))
        Assert.Equal(80000.0, Scalar("SELECT LoanAmount FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", Key))
        Assert.Equal("Y", Scalar("SELECT DODUnderLein FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", Key))
        ' OprBrID is not posted by the test; the value "001" is filled in on the way to the table.
        Assert.Equal("001", Scalar("SELECT OprBrID FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", Key))
    End Sub

    <Fact>
    Public Sub LoanMasterStaffEntry_NewConfirm_StoresRecordWithTheInterestRateDialogsValues()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanMasterStaffEntry_Add.aspx")
        Assert.Contains(">Moratorium Period Days<", Reg.Html)
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTLonID", Key}})
        ' The button's postback only answers with the script that opens the dialog. The dialog's
        ' results are then supplied directly as hidden fields in the confirm.
        Post(Reg, "BTNInterestRate", New Dictionary(Of String, String))
        Assert.Contains("showModalDialog('/Includes/UL_IntParam.aspx'", Reg.Html)
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTName", "Ravi"}, {"TTNLonAmt", "250000"}, {"CBOVehType", "2W"}, {"CBORecType", "SAL"}, {"HDNROI", "8.5"}, {"HDNIntParam", IntP}})
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tLoanMasterStaff WHERE LonID = @p0", Key))
        Assert.Equal(250000.0, Scalar("SELECT LonAmt FROM CRT_tLoanMasterStaff WHERE LonID = @p0", Key))
        ' One concatenation checks both dropdown values and the ROI taken from the hidden field.
        Assert.Equal("2W/SAL/8.5", Scalar("SELECT VehType || '/' || RecType || '/' || ROI FROM CRT_tLoanMasterStaff WHERE LonID = @p0", Key))
        Assert.Equal(IntP, Scalar("SELECT IntParam FROM CRT_tLoanMasterStaff WHERE LonID = @p0", Key))
        ' The dialog page itself is served and renders a PenalROI element.
        Assert.Contains("id=""PenalROI""", Reg.Web.GetPage("Includes/UL_IntParam.aspx"))
    End Sub

    <Fact>
    Public Sub LoanOfSecurity_AddressAndInterestDialogsOpenAndTheirValuesAreStoredWithTheRecord()
        Dim Addr As String = "<NewDataSet><Address><Line1>12 Bank St</Line1><City>Kochi</City></Address></NewDataSet>"
        Dim Reg As New Register("maker1", "maker1", "UL_LoanOfSecurity_Add.aspx")
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTAcctID", "A" & Key}})
        Post(Reg, "ADDAddress", New Dictionary(Of String, String))
        Assert.Contains("showModalDialog('/Includes/UL_Address.aspx'", Reg.Html)
        ' The address dialog's result rides in HDNHDNAddress on the interest button's postback, as
        ' the page would hold it after the dialog closed.
        Post(Reg, "BTNBTNInterestParameters", New Dictionary(Of String, String) From {{"HDNHDNAddress", Addr}})
        Assert.Contains("showModalDialog('/Includes/UL_IntParam.aspx'", Reg.Html)
        Reg.Tool("C", New Dictionary(Of String, String) From {{"HDNInterestParameters", IntP}})
        Assert.Equal(Addr, Scalar("SELECT Address FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", "A" & Key))
        Assert.Equal(IntP, Scalar("SELECT InterestParameters FROM CRT_tLoanOfSecurity WHERE AcctID = @p0", "A" & Key))
        ' On Modify the address button hands the stored address to its dialog again.
        Dim Again As New Register("maker1", "maker1", "UL_LoanOfSecurity_Add.aspx")
        Again.Tool("M", New Dictionary(Of String, String) From {{"TXTAcctID", "A" & Key}})
        Post(Again, "ADDAddress", New Dictionary(Of String, String))
        ' Modify loads the record, and the address button's postback puts the stored XML back into
        ' the hidden field for the dialog.
        Assert.Contains("<City>Kochi</City>", Field(Again.Html, "HDNHDNAddress"))
    End Sub

    <Fact>
    Public Sub LoanMasterStaffEntry_TextChangedEventsFillTheFormFromTheBusinessLayer()
        Dim Acct As String = "LA" & Key
        Dim App As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        App.Tool("N", New Dictionary(Of String, String) From {{"TXTSI_No", Acct}})
        ' An approved loan application master record with TXTLoanAccNo equal to Acct is created
        ' first, so the staff entry page has a record to read.
        App.Tool("C", New Dictionary(Of String, String) From {{"TXTEMP_Name", "Meena"}, {"TTNAmount_Sanctioned", "50000"}, {"TTDDat_Of_Sanction", "05/11/2026"}, {"TXTLoanAccNo", Acct}})
        Dim Chk As New Register("checker1", "checker1", "UL_LoanAppMaster_Add.aspx")
        Chk.Tool("U", New Dictionary(Of String, String) From {{"TXTSI_No", Acct}})
        Chk.Tool("A")
        Dim Reg As New Register("maker1", "maker1", "UL_LoanMasterStaffEntry_Add.aspx")
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTLonID", "E" & Key}})
        ' Posting with TXTLonAcctNo as event target acts as its text-changed postback; name,
        ' amount and sanction date are then filled from the approved application.
        Post(Reg, "TXTLonAcctNo", New Dictionary(Of String, String) From {{"TXTLonAcctNo", Acct}})
        Assert.Equal("Meena", Field(Reg.Html, "TXTName"))
        Assert.Equal("50000", Field(Reg.Html, "TTNLonAmt"))
        Assert.Equal("05/11/2026", Field(Reg.Html, "TTDLonDte_TEXT"))
        ' Both moratorium fields are posted with the days field as event target, and the days
        ' value must survive that postback.
        Post(Reg, "TXTMoratPrdDays", New Dictionary(Of String, String) From {{"TXTMoratPrdMnth", "2"}, {"TXTMoratPrdDays", "10"}})
        Assert.Equal("10", Field(Reg.Html, "TXTMoratPrdDays"))
        ' "C" without fields posts what the page holds, so the filled name and days are what gets
        ' stored.
        Reg.Tool("C")
        Assert.Equal("Meena|10", Scalar("SELECT Name || '|' || MoratPrdDays FROM CRT_tLoanMasterStaff WHERE LonID = @p0", "E" & Key))
    End Sub

    <Fact>
    Public Sub EachRegister_ApproveRejectModifyHistoryViewPrintGetItDeleteAndDraft()
        ' Each row holds the Add page, table, key field id, a text field id and the txtGetIt
        ' prefix. The same "W" key suits all three because each register has its own table.
        For Each R As String() In {({"UL_TopScores_Add.aspx", "CRT_tTopScores", "TXTSlNo", "TXTStudName", "tops"}),
                                   ({"UL_LoanOfSecurity_Add.aspx", "CRT_tLoanOfSecurity", "TXTAcctID", "TXTLODNo", "los"}),
                                   ({"UL_LoanMasterStaffEntry_Add.aspx", "CRT_tLoanMasterStaff", "TXTLonID", "TXTName", "lmse"})}
            RegisterWalk.Walk(R(0), R(1), New Dictionary(Of String, String) From {{R(2), "W" & Key}}, R(3), R(4) & "|W" & Key)
        Next
    End Sub
End Class
