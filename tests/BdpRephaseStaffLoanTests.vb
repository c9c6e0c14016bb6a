Option Strict Off
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

' The BDP sanction, rephasement and staff loan application registers and their View pages.
Public Class BdpRephaseStaffLoanTests
    ''' <summary>
    ''' Last ten digits of the tick count, shared by every test in the class; each test prefixes its
    ''' own letter.
    ''' </summary>
    Private Shared ReadOnly Run As String = (DateTime.Now.Ticks Mod 10000000000L).ToString

    ''' <summary>
    ''' Alternating key/value pairs. An odd count throws, and a repeated key keeps its last value.
    ''' </summary>
    Private Shared Function F(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(kv(i)) = kv(i + 1)
        Next
        Return d
    End Function

    ' Maker New + Confirm with the fields; returns the page after Confirm.
    Private Shared Function NewConfirm(page As String, fields As Dictionary(Of String, String)) As Register
        ' TXTSI_No must be in fields, or the lookup throws. It is typed with New, then removed
        ' from the caller's dictionary so Confirm posts only the other fields. The caller's
        ' dictionary is therefore changed.
        Dim Reg As New Register("maker1", "maker1", page)
        Dim Key As String = fields("TXTSI_No")
        Reg.Tool("N", F("TXTSI_No", Key))
        fields.Remove("TXTSI_No")
        Reg.Tool("C", fields)
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Return Reg
    End Function

    ' The checker's Unauthorised view of the pending record.
    Private Shared Function Pending(page As String, key As String) As Register
        ' Checker sign-in, key typed, U pressed: the page shows the pending version that awaits
        ' approval.
        Dim Reg As New Register("checker1", "checker1", page)
        Reg.Tool("U", F("TXTSI_No", key))
        Return Reg
    End Function

    ''' <summary>
    ''' The regex finds the textarea by its id. It skips one line break right after the opening tag
    ''' and stops at the first closing tag; Singleline lets '.' span line breaks. The content is
    ''' HTML-decoded. A missing textarea gives an empty string.
    ''' </summary>
    Private Shared Function TextArea(html As String, id As String) As String
        Dim m As Match = Regex.Match(html, "<textarea\b[^>]*\sid=""" & id & """[^>]*>\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
        Return HttpUtility.HtmlDecode(m.Groups(1).Value)
    End Function

    ''' <summary>
    ''' Amount and count are stored as numbers, while month and year are stored as the text typed.
    ''' The checker's view shows each one back as entered.
    ''' </summary>
    <Fact>
    Public Sub BdpSanction_NewConfirm_StoresAmountsAndMonthYearAsEntered()
        Dim Key As String = "B" & Run
        NewConfirm("UL_BDPSANC_Add.aspx", F("TXTSI_No", Key, "TXTBranch_Name", "Main", "TTNNo_Of_Ac_Sanctioned", "12", "TTNAmount", "250000.75", "TXTMonthName", "March", "TXTYearName", "2026", "TTDDate_Of_Receipt", "01/12/2026"))
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tBDPSanction WHERE SI_No = @p0", Key))
        Assert.Equal(12.0, Scalar("SELECT No_Of_Ac_Sanctioned FROM CRT_tBDPSanction WHERE SI_No = @p0", Key))
        Assert.Equal(250000.75, Scalar("SELECT Amount FROM CRT_tBDPSanction WHERE SI_No = @p0", Key))
        Assert.Equal("March/2026", Scalar("SELECT MonthName || '/' || YearName FROM CRT_tBDPSanction WHERE SI_No = @p0", Key))
        Dim Chk As Register = Pending("UL_BDPSANC_Add.aspx", Key)
        Assert.Equal("250000.75", Field(Chk.Html, "TTNAmount"))
        Assert.Equal("12", Field(Chk.Html, "TTNNo_Of_Ac_Sanctioned"))
        Assert.Equal("March", Field(Chk.Html, "TXTMonthName"))
        Assert.Equal("2026", Field(Chk.Html, "TXTYearName"))
    End Sub

    ''' <summary>
    ''' The operating branch is not typed, yet the row must hold "001", so the page fills it in
    ''' itself.
    ''' </summary>
    <Fact>
    Public Sub RephaseReg_NewConfirm_StoresRecordWithOperatingBranch()
        Dim Key As String = "R" & Run
        NewConfirm("UL_RephaseReg_Add.aspx", F("TXTSI_No", Key, "TXTLoan_Acc_No", "LA-9", "TTNAmt_Rephased", "40000", "TTNRat_Of_Int_Rephase", "9.5", "TTDDat_Of_Rephasement", "10/12/2026"))
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
        Assert.Equal("LA-9", Scalar("SELECT Loan_Acc_No FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
        Assert.Equal(9.5, Scalar("SELECT Rat_Of_Int_Rephase FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
        Assert.Equal("10/12/2026", Scalar("SELECT Dat_Of_Rephasement FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
        Assert.Equal("001", Scalar("SELECT OprBrID FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
    End Sub

    <Fact>
    Public Sub StaffLoanApp_NewConfirm_StoresRecord()
        Dim Key As String = "S" & Run
        NewConfirm("UL_STALAPPMAS_Add.aspx", F("TXTSI_No", Key, "TXTEmployee_No", "E42", "TXTType_Of_Loan", "Housing", "TTNLoan_Amount_Requested", "300000", "TTDDate_Of_Sanction", "12/12/2026"))
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Assert.Equal("E42", Scalar("SELECT Employee_No FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Assert.Equal("Housing", Scalar("SELECT Type_Of_Loan FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Assert.Equal(300000.0, Scalar("SELECT Loan_Amount_Requested FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Assert.Equal("12/12/2026", Scalar("SELECT Date_Of_Sanction FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
    End Sub

    ''' <summary>
    ''' The record is approved first. V then retargets the form to the View page, renders the input
    ''' disabled, and shows the status as Authorised.
    ''' </summary>
    <Fact>
    Public Sub View_OpensViewPageOfTheAddClassReadOnly()
        Dim Key As String = "V" & Run
        NewConfirm("UL_STALAPPMAS_Add.aspx", F("TXTSI_No", Key, "TXTEmployee_Name", "Asha"))
        Dim Chk As Register = Pending("UL_STALAPPMAS_Add.aspx", Key)
        Chk.Tool("A")
        Assert.Contains("Record " & Key & " is authorised.", Chk.Message())
        Dim Reg As New Register("maker1", "maker1", "UL_STALAPPMAS_Add.aspx")
        Reg.Tool("V", F("TXTSI_No", Key))
        Assert.Matches("<form [^>]*action=""UL_STALAPPMAS_View\.aspx\?", Reg.Html)
        Assert.Matches("<input [^>]*value=""Asha""[^>]*disabled=""disabled""[^>]*id=""TXTEmployee_Name""", Reg.Html)
        Assert.Contains(">Authorised<", Reg.Html)
    End Sub

    ''' <summary>
    ''' "1,25,000.50" loses its separators and is stored as 125000.5. "lakh" is not a number and is
    ''' stored as 0. Both show back in plain form, without the trailing zero.
    ''' </summary>
    <Fact>
    Public Sub AmountFields_StoreTheNumberOfTheTextAndShowItBack()
        Dim Key As String = "N" & Run
        NewConfirm("UL_STALAPPMAS_Add.aspx", F("TXTSI_No", Key, "TTNLoan_Amount_Requested", "1,25,000.50", "TTNAmount_Recommended", "lakh"))
        Assert.Equal(125000.5, Scalar("SELECT Loan_Amount_Requested FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Assert.Equal(0.0, Scalar("SELECT Amount_Recommended FROM CRT_tStaff_Loan_App_Master WHERE SI_No = @p0", Key))
        Dim Chk As Register = Pending("UL_STALAPPMAS_Add.aspx", Key)
        Assert.Equal("125000.5", Field(Chk.Html, "TTNLoan_Amount_Requested"))
        Assert.Equal("0", Field(Chk.Html, "TTNAmount_Recommended"))
    End Sub

    ''' <summary>
    ''' Stored text is HTML-encoded, with the CR and LF of the line break as the numeric entities 13
    ''' and 10. The textarea decodes it back to exactly what was typed.
    ''' </summary>
    <Fact>
    Public Sub MultiLineFields_AreStoredEncodedAndComeBackAsTyped()
        Dim Key As String = "E" & Run
        Dim Typed As String = "Crop <loss> & flood" & vbCrLf & "second line"
        NewConfirm("UL_RephaseReg_Add.aspx", F("TXTSI_No", Key, "MULReason_Rephase", Typed, "MULInt_Penalty_Chages_Paid", "Yes"))
        Assert.Equal("Crop &lt;loss&gt; &amp; flood&#13;&#10;second line", Scalar("SELECT Reason_Rephase FROM CRT_tRephaseReg WHERE SI_No = @p0", Key))
        Dim Chk As Register = Pending("UL_RephaseReg_Add.aspx", Key)
        Assert.Equal(Typed, TextArea(Chk.Html, "MULReason_Rephase"))
        Assert.Equal("Yes", TextArea(Chk.Html, "MULInt_Penalty_Chages_Paid"))
    End Sub
End Class
