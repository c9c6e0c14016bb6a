Option Strict Off
Imports Xunit

' The file review registers above and up to 15 lakhs.
Public Class FileReviewTests
    ''' <summary>
    ''' Last ten tick digits shared by the class; each test adds its own prefix.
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

    ''' <summary>
    ''' The list value is stored as its code. The two grid rows come back as year:profit pairs in
    ''' RowId order.
    ''' </summary>
    <Fact>
    Public Sub Above15_NewConfirm_StoresReviewListValueAndFinancialResultRows()
        Dim Key As String = "FA" & Run
        Dim Reg As New Register("maker1", "maker1", "UL_FileReviewAbove15lakhs_Add.aspx")
        Reg.Tool("N", F("TXTSlNo", Key))
        Reg.Tool("C", F("TXTNameOfTheParty", "Party A", "TTDDateOfReivew", "03/12/2026", "CBOSubmissonBCSEUC", "P", "MULGeneralRemarks", "fine",
                        "GRDFinancialResultForLst3Yrs_GrdXml", "<GRID><ROW><finyear>2024-25</finyear><netprofit>10</netprofit></ROW><ROW><finyear>2025-26</finyear><netprofit>12</netprofit></ROW></GRID>"))
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Dim Id As Object = Scalar("SELECT HDU_PK_ID FROM CRT_tFileReviewAbove15lakhs WHERE SlNo = @p0 AND RecStatus = 'U'", Key)
        Assert.Equal("Party A|03/12/2026|P|fine", Scalar("SELECT NameOfTheParty || '|' || DateOfReivew || '|' || SubmissonBCSEUC || '|' || GeneralRemarks FROM CRT_tFileReviewAbove15lakhs WHERE HDU_PK_ID = @p0", Id))
        ' The child rows are tied to the pending row through HDU_PK_ID.
        Assert.Equal("2024-25:10,2025-26:12", Scalar("SELECT string_agg(finyear || ':' || netprofit, ',' ORDER BY RowId) FROM CRT_tFileReviewAbove15lakhs_FinancialResultForLst3Yrs WHERE HDU_PK_ID = @p0", Id))
    End Sub

    ''' <summary>
    ''' A second run of New then Confirm without a key must be refused with a message naming SlNo.
    ''' </summary>
    <Fact>
    Public Sub Upto15_NewConfirm_StoresReviewAndListValue_EmptyKeyRefused()
        Dim Key As String = "FU" & Run
        Dim Reg As New Register("maker1", "maker1", "UL_FileReviewupto15lakhs_Add.aspx")
        Reg.Tool("N", F("TXTSlNo", Key))
        Reg.Tool("C", F("TXTNameOfTheParty", "Party U", "TTDDateOfReview", "04/12/2026", "CBOSubmissonBCSEUC", "NA", "MULSecurityDetails", "gold"))
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("Party U|04/12/2026|NA|gold", Scalar("SELECT NameOfTheParty || '|' || DateOfReview || '|' || SubmissonBCSEUC || '|' || SecurityDetails FROM CRT_tFileReviewupto15lakhs WHERE SlNo = @p0 AND RecStatus = 'U'", Key))
        Reg = New Register("maker1", "maker1", "UL_FileReviewupto15lakhs_Add.aspx")
        Reg.Tool("N")
        Reg.Tool("C", F("TXTNameOfTheParty", "nobody"))
        Assert.Contains("Enter SlNo.", Reg.Message())
    End Sub

    ''' <summary>
    ''' A loan application is inserted already approved, so the lookup can find it. On each page, an
    ''' unknown account changes nothing and shows no message. A known account fills branch, product
    ''' and sanctioned amount, while leaving the other typed fields alone.
    ''' </summary>
    <Fact>
    Public Sub AccountId_KnownAccountFillsFromLoanApplication_UnknownLeavesFormAsItWas()
        Dim Acct As String = "AC" & Run
        ' @p0 fills both SI_No and LoanAccNo, so the account number also serves as the
        ' application's key.
        Scalar("INSERT INTO CRT_tLoanAPPMaster (RecStatus, OprtnTag, SI_No, Branch_ID, Product_ID, LoanAccNo, Amount_Sanctioned) VALUES ('A', 'N', @p0, '001', 'HL', @p0, 1250000)", Acct)
        For Each Page As String In {"UL_FileReviewAbove15lakhs_Add.aspx", "UL_FileReviewupto15lakhs_Add.aspx"}
            Dim Reg As New Register("maker1", "maker1", Page)
            Reg.Tool("N", F("TXTSlNo", "E" & Run))
            Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, F("TXTAcctID", "NONE" & Run, "TXTNameOfTheParty", "Kept", "TXTBrID", "009"), "TXTAcctID")
            Assert.Equal("Kept", Field(Reg.Html, "TXTNameOfTheParty"))
            Assert.Equal("009", Field(Reg.Html, "TXTBrID"))
            Assert.Equal("", Reg.Message())
            Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, F("TXTAcctID", Acct), "TXTAcctID")
            Assert.Equal("001", Field(Reg.Html, "TXTBrID"))
            Assert.Equal("HL", Field(Reg.Html, "TXTPrdID"))
            ' The amount lands in a different field on each page and shows as a whole number
            ' without decimals.
            Assert.Equal("1250000", Field(Reg.Html, If(Page.Contains("Above"), "TXTLoanAmount", "TXTLoanSanctioned")))
            Assert.Equal("Kept", Field(Reg.Html, "TXTNameOfTheParty"))
        Next
    End Sub

    ''' <summary>
    ''' The full life cycle for both file review pages; the GetIt strings use the page prefix
    ''' followed by the key.
    ''' </summary>
    <Fact>
    Public Sub BothRegisters_ApproveRejectModifyHistoryViewPrintGetItDeleteAndDraft()
        RegisterWalk.Walk("UL_FileReviewAbove15lakhs_Add.aspx", "CRT_tFileReviewAbove15lakhs", F("TXTSlNo", "WA" & Run), "TXTNameOfTheParty", "fra|WA" & Run)
        RegisterWalk.Walk("UL_FileReviewupto15lakhs_Add.aspx", "CRT_tFileReviewupto15lakhs", F("TXTSlNo", "WU" & Run), "TXTNameOfTheParty", "fru|WU" & Run)
    End Sub
End Class
