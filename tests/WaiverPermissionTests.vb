Option Strict Off
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

' The penalty waiver register and the SARFAESI permission register, through the site.
Public Class WaiverPermissionTests
    ''' <summary>
    ''' Up to nine digits of the tick count; each test adds its own prefix, so keys differ across
    ''' tests and runs.
    ''' </summary>
    Private Shared Run As String = (DateTime.Now.Ticks Mod 1000000000L).ToString
    Private Const PWR As String = "UL_PENWAIREG_Add.aspx"
    Private Const SPR As String = "UL_SARPERREG_Add.aspx"

    ''' <summary>
    ''' Pairs of name and value, as in the life cycle tests; an odd count throws.
    ''' </summary>
    Private Shared Function Fields(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(kv(i)) = kv(i + 1)
        Next
        Return d
    End Function

    ' The maker's New + Confirm of record key with the fields kv.
    Private Shared Function Confirmed(page As String, key As String, ParamArray kv() As String) As Register
        ' kv is handed to Fields as the array itself, so its pairs are posted with "C" after "N"
        ' set the key. The maker's Register is returned so its message can be read.
        Dim Reg As New Register("maker1", "maker1", page)
        Reg.Tool("N", Fields("TXTSI_No", key))
        Reg.Tool("C", Fields(kv))
        Return Reg
    End Function

    ''' <summary>
    ''' A checker session loads the pending record and approves it. A missing "is authorised"
    ''' message fails the calling test here.
    ''' </summary>
    Private Shared Sub Approved(page As String, key As String)
        Dim Reg As New Register("checker1", "checker1", page)
        Reg.Tool("U", Fields("TXTSI_No", key))
        Reg.Tool("A")
        Assert.Contains("is authorised", Reg.Message())
    End Sub

    Private Shared Function Disabled(html As String, id As String) As Boolean
        Return Regex.IsMatch(html, "<input(?=[^>]*\sid=""" & id & """)[^>]*\sdisabled", RegexOptions.IgnoreCase)
    End Function

    Private Shared Function TextArea(html As String, id As String) As String
        ' Html-decodes a textarea's text and drops the optional line break right after the opening
        ' tag, so a value rendered as a newline then "x" reads back as "x".
        Return HttpUtility.HtmlDecode(Regex.Match(html, "<textarea[^>]*\sid=""" & id & """[^>]*>\r?\n?(.*?)</textarea>", RegexOptions.Singleline).Groups(1).Value)
    End Function

    ' View opens the View page read-only on the record; Modify there opens the Add page on it.
    Private Shared Sub ViewHandsOff(page As String, key As String, id As String, value As String)
        ' The View page name is the Add page name with "_View" in place of "_Add". id names the
        ' control on the View page, which may differ from the Add page's, as TXTOriginalFile does
        ' for MULOriginalFile.
        Dim Reg As New Register("maker1", "maker1", page)
        Reg.Tool("V", Fields("TXTSI_No", key))
        Assert.StartsWith(page.Replace("_Add", "_View"), Reg.Path)
        Assert.Equal(value, Field(Reg.Html, id))
        Assert.True(Disabled(Reg.Html, id))
        Assert.Contains(">Authorised<", Reg.Html)
        Reg.Tool("M")
        Assert.StartsWith(page, Reg.Path)
        Assert.Equal(key, Field(Reg.Html, "TXTSI_No"))
    End Sub

    <Fact>
    Public Sub PenaltyWaiver_NewConfirm_StoresUnauthorisedTypedRecord_EmptyKeyRefused()
        Dim Key As String = "PW" & Run
        Dim Reg As Register = Confirmed(PWR, Key, "TXTLANo", "LA9", "TTNPenalty_Waived", "1500.25", "TTDDat_Of_Sanction", "02/12/2026")
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        ' The row reads status U, tag N, the three typed values, and MakerId as the upper-cased
        ' maker.
        Assert.Equal("UN:LA9:1500.25:02/12/2026:MAKER1", Scalar("SELECT RecStatus || OprtnTag || ':' || LANo || ':' || Penalty_Waived || ':' || Dat_Of_Sanction || ':' || MakerId FROM CRT_tPenWaiReg WHERE SI_No = @p0", Key))
        ' "Z" then "N" without a key leaves SI_No empty, so the following confirm is refused.
        Reg.Tool("Z")
        Reg.Tool("N")
        Reg.Tool("C", Fields("TXTLANo", "LA0"))
        Assert.Contains("Enter SI_No.", Reg.Message())
    End Sub

    <Fact>
    Public Sub SarfaesiPermission_NewConfirm_StoresUnauthorisedTypedRecord_EmptyKeyRefused()
        Dim Key As String = "SP" & Run
        Dim Reg As Register = Confirmed(SPR, Key, "TXTBDPSanRef", "BDP7", "TTNLoan_Amt_Sanctioned", "250000.5", "TTDAs_On_Date", "03/12/2026")
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("UN:BDP7:250000.5:03/12/2026:MAKER1", Scalar("SELECT RecStatus || OprtnTag || ':' || BDPSanRef || ':' || Loan_Amt_Sanctioned || ':' || As_On_Date || ':' || MakerId FROM CRT_tSARFPERREG WHERE SI_No = @p0", Key))
        Reg.Tool("Z")
        Reg.Tool("N")
        Reg.Tool("C", Fields("TXTBDPSanRef", "BDP0"))
        Assert.Contains("Enter SI_No.", Reg.Message())
    End Sub

    <Fact>
    Public Sub PenaltyWaiver_View_OpensViewPageReadOnly_AndModifyHandsBackToAddPage()
        Dim Key As String = "PV" & Run
        Confirmed(PWR, Key, "TXTName_Of_The_Party", "SEEN")
        Approved(PWR, Key)
        ViewHandsOff(PWR, Key, "TXTName_Of_The_Party", "SEEN")
    End Sub

    <Fact>
    Public Sub SarfaesiPermission_View_OpensViewPageReadOnly_AndModifyHandsBackToAddPage()
        Dim Key As String = "SV" & Run
        Confirmed(SPR, Key, "TXTNam_Of_Borrower", "SEEN")
        Approved(SPR, Key)
        ViewHandsOff(SPR, Key, "TXTNam_Of_Borrower", "SEEN")
    End Sub

    <Fact>
    Public Sub FreeTextFields_AreStoredEncoded_AndComeBackAsTyped()
        ' Angle brackets, an ampersand, quotes and CRLF together cover the characters an HTML page
        ' would otherwise alter.
        Dim Text As String = "first <line> & ""quote""" & vbCrLf & "second"
        Dim Key As String = "SE" & Run
        Confirmed(SPR, Key, "MULOriginalFile", Text, "MULRemarks", "R " & Text)
        ' The regular expression looks for a raw "<", CR or LF in the stored text; the test
        ' expects none to be there.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM CRT_tSARFPERREG WHERE SI_No = @p0 AND OriginalFile || Remarks ~ '[<\r\n]'", Key))
        Dim Reg As New Register("maker1", "maker1", SPR)
        Reg.Tool("M", Fields("TXTSI_No", Key))
        ' Modify must show the text exactly as typed, line break included.
        Assert.Equal(Text, TextArea(Reg.Html, "MULOriginalFile"))
        Assert.Equal("R " & Text, TextArea(Reg.Html, "MULRemarks"))
        Key = "PE" & Run
        Confirmed(PWR, Key, "MULRemarks", Text)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM CRT_tPenWaiReg WHERE SI_No = @p0 AND Remarks ~ '[<\r\n]'", Key))
        Reg = New Register("maker1", "maker1", PWR)
        Reg.Tool("M", Fields("TXTSI_No", Key))
        Assert.Equal(Text, TextArea(Reg.Html, "MULRemarks"))
    End Sub

    <Fact>
    Public Sub ProductDescription_IsStoredWithRecord_AndStaysDisplayedWhenFieldsAreLocked()
        Dim Key As String = "PD" & Run
        ' The product code and its description both go with "C" and land in their own columns.
        Confirmed(PWR, Key, "TXTProduct_Name", "PL01", "DTXTProduct_Name", "Personal loan")
        Assert.Equal("PL01:Personal loan", Scalar("SELECT Product_Name || ':' || DProduct_Name FROM CRT_tPenWaiReg WHERE SI_No = @p0", Key))
        Dim Reg As New Register("checker1", "checker1", PWR)
        Reg.Tool("U", Fields("TXTSI_No", Key))
        ' When the checker loads the record, the code input is disabled, yet the description input
        ' stays enabled and keeps its value.
        Assert.True(Disabled(Reg.Html, "TXTProduct_Name"))
        Assert.Equal("Personal loan", Field(Reg.Html, "DTXTProduct_Name"))
        Assert.False(Disabled(Reg.Html, "DTXTProduct_Name"))
    End Sub

    <Fact>
    Public Sub ViewPages_ShowFreeTextAsTyped()
        ' Quotes and apostrophes exercise the View page's input value attribute; Field decodes it
        ' before comparing.
        Dim Text As String = "a < b & ""c"" 'd'"
        Dim Key As String = "SW" & Run
        Confirmed(SPR, Key, "MULOriginalFile", Text)
        Approved(SPR, Key)
        ' On the View page the free text appears in an input with a TXT id rather than a textarea.
        ViewHandsOff(SPR, Key, "TXTOriginalFile", Text)
        Key = "PW2" & Run
        Confirmed(PWR, Key, "MULRemarks", Text)
        Approved(PWR, Key)
        ViewHandsOff(PWR, Key, "TXTRemarks", Text)
    End Sub
End Class
