Option Strict Off
Imports System.Text.RegularExpressions
Imports Xunit

' The Arbitration and SARFAESI registers, their entry grids, lists and the address dialog.
Public Class ArbitrationSarfaesiTests
    ''' <summary>
    ''' Each test prefixes this with its own letter, so keys differ between tests and from earlier
    ''' runs left in the database. It takes the last ten digits of the tick count; for example,
    ''' ticks 638712345678901234 give "5678901234". Because the field is Shared ReadOnly, it is
    ''' computed once and every test in the class shares the same value.
    ''' </summary>
    Private Shared ReadOnly Run As String = (DateTime.Now.Ticks Mod 10000000000L).ToString
    ''' <summary>
    ''' The address XML as the dialog hands it back. The tests compare stored and reloaded values
    ''' with it character for character, so whitespace between its tags matters.
    ''' </summary>
    Private Const Addr As String = "<NewDataSet><Address><Line1>4 Lake Rd</Line1><City>Pune</City></Address></NewDataSet>"
    ''' <summary>
    ''' A two-row grid. Each ROW becomes one row of the child table, and the tests read the rows
    ''' back ordered by RowId, which keeps them in this order.
    ''' </summary>
    Private Const Rows As String = "<GRID><ROW><name>Ravi</name><mno>M1</mno></ROW><ROW><name>Sita</name><mno>M2</mno></ROW></GRID>"

    ''' <summary>
    ''' F pairs alternating arguments as key and value, so F("a", "1", "b", "2") gives a→1 and b→2.
    ''' An odd count makes kv(i + 1) run past the end and throw. A repeated key keeps its last
    ''' value, because the indexer overwrites.
    ''' </summary>
    Private Shared Function F(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(kv(i)) = kv(i + 1)
        Next
        Return d
    End Function

    ' The checker fetches the pending version of the record and approves it.
    Private Shared Sub Approve(page As String, keys As Dictionary(Of String, String))
        ' A fresh Register signed in as the checker. Tool("U") with the keys must come before
        ' Tool("A"), because the approval acts on the record that the U step loaded.
        Dim Chk As New Register("checker1", "checker1", page)
        Chk.Tool("U", keys)
        Chk.Tool("A")
        Assert.Contains("is authorised.", Chk.Message())
    End Sub

    ''' <summary>
    ''' Only the key goes in with New; everything else goes in with Confirm. Both grids and the
    ''' hidden address must then land on the same pending row.
    ''' </summary>
    <Fact>
    Public Sub Arbitration_NewConfirm_StoresGridRowsAsChildRowsAndTheAddress()
        Dim Key As String = "A" & Run
        Dim Reg As New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("N", F("TXTopno", Key))
        Reg.Tool("C", F("TXTborrowername", "Borrower A", "TTDdate", "01/12/2026", "MULaddress", "a <b>", "HDNhdnbusinessaddress3", Addr,
                        "GRDcoborrowername_GrdXml", Rows, "GRDdisbursementdetails_GrdXml", "<GRID><ROW><dateofrelease>02/12/2026</dateofrelease><amount>500</amount></ROW></GRID>"))
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        ' The id of the pending version (RecStatus 'U') ties the parent row to its child rows. The
        ' queries below use it instead of the key, because other versions can share the key.
        Dim Id As Object = Scalar("SELECT HDU_PK_ID FROM CRT_tArbitration WHERE opno = @p0 AND RecStatus = 'U'", Key)
        Assert.Equal(Addr, Scalar("SELECT businessaddress3 FROM CRT_tArbitration WHERE HDU_PK_ID = @p0", Id))
        ' The date comes back as the same text that was typed, so the column holds it unconverted.
        Assert.Equal("01/12/2026", Scalar("SELECT date FROM CRT_tArbitration WHERE HDU_PK_ID = @p0", Id))
        Assert.Equal("Ravi,Sita", Scalar("SELECT string_agg(name || '', ',' ORDER BY RowId) FROM CRT_tArbitration_coborrowername WHERE HDU_PK_ID = @p0", Id))
        ' The record count kept beside the grid equals the number of ROW elements posted, which is
        ' two. The expected value is written as a Double to match the numeric type the query
        ' returns.
        Assert.Equal(2.0, Scalar("SELECT coborrowername_GridRecCnt FROM CRT_tArbitration WHERE HDU_PK_ID = @p0", Id))
        ' The second grid goes to its own child table under the same parent id.
        Assert.Equal("500", Scalar("SELECT amount FROM CRT_tArbitration_disbursementdetails WHERE HDU_PK_ID = @p0", Id))
    End Sub

    ''' <summary>
    ''' New without keys, then Confirm: the page refuses and names the key field that is missing.
    ''' </summary>
    <Fact>
    Public Sub Arbitration_ConfirmWithEmptyKeyIsRefused()
        Dim Reg As New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("N")
        Reg.Tool("C", F("TXTborrowername", "nobody"))
        ' The message names the missing key field, here opno.
        Assert.Contains("Enter opno.", Reg.Message())
    End Sub

    ''' <summary>
    ''' The record is approved first so that Modify has something to bring back. A fresh maker
    ''' Register then loads it with M.
    ''' </summary>
    <Fact>
    Public Sub Arbitration_Modify_BringsBackRowsAndAddress_AndDropsDeletedRows()
        Dim Key As String = "M" & Run
        Dim Reg As New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("N", F("TXTopno", Key))
        Reg.Tool("C", F("HDNhdnresidence1", Addr, "GRDcoborrowername_GrdXml", Rows))
        Approve("UL_Arbitration_Add.aspx", F("TXTopno", Key))
        Reg = New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("M", F("TXTopno", Key))
        ' The reloaded hidden field may come back with whitespace between its tags. Collapsing the
        ' whitespace between '>' and '<' lets the comparison with Addr hold exactly.
        Assert.Equal(Addr, Regex.Replace(Field(Reg.Html, "HDNhdnresidence1"), ">\s+<", "><"))
        Dim Grid As String = Field(Reg.Html, "GRDcoborrowername_GrdXml")
        ' Each reloaded grid row carries a rowid element just before its name element. The regex
        ' captures the digits of the first row's rowid. It yields an empty string when no row
        ' matches, which the next assertion rejects.
        Dim Ravi As String = Regex.Match(Grid, "<rowid>(\d+)</rowid>\s*<name>Ravi<").Groups(1).Value
        Assert.NotEqual("", Ravi)
        ' One Confirm renames the second row in the grid XML and lists the first row's rowid in
        ' DelRows. The new pending version must keep only the renamed row.
        Reg.Tool("C", F("GRDcoborrowername_GrdXml", Grid.Replace(">Sita<", ">Sita Devi<"), "GRDcoborrowername_DelRows", Ravi))
        Assert.Contains("waits for authorisation", Reg.Message())
        ' The join limits the child rows to the pending version, so rows of the approved version
        ' do not count.
        Assert.Equal("Sita Devi", Scalar("SELECT string_agg(name, ',') FROM CRT_tArbitration_coborrowername C JOIN CRT_tArbitration A USING (HDU_PK_ID) WHERE A.opno = @p0 AND A.RecStatus = 'U'", Key))
    End Sub

    ''' <summary>
    ''' A postback with ADDbusinessaddress3 as the event target, carrying the hidden field the
    ''' dialog fills.
    ''' </summary>
    <Fact>
    Public Sub Arbitration_AddressDialogResultLandsInItsOwnField()
        Dim Reg As New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("N", F("TXTopno", "D" & Run))
        ' The posted XML puts Line1 in attribute form. The assertion on Line1 below expects
        ' element form, so the page re-serialises the dialog result instead of echoing it back.
        Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, F("HDNhdnbusinessaddress3", "<NewDataSet><Address Line1=""9"" /></NewDataSet>"), "ADDbusinessaddress3")
        ' The page's script must pass the hidden value into the dialog and write the dialog's
        ' result back into the same hidden field, not into another address field.
        Assert.Contains("argobject.str=document.getElementById('HDNhdnbusinessaddress3').value", Reg.Html)
        Assert.Contains("document.getElementById('HDNhdnbusinessaddress3').value=objAdd.str", Reg.Html)
        Assert.Contains("<Line1>9</Line1>", Field(Reg.Html, "HDNhdnbusinessaddress3"))
        Assert.Contains("fnModalClose", Reg.Web.GetPage("Includes/UL_Address.aspx"))
    End Sub

    ''' <summary>
    ''' After approval, V switches the form's action to the View page. The field shows the saved
    ''' value and is rendered disabled.
    ''' </summary>
    <Fact>
    Public Sub Arbitration_View_OpensTheViewPageReadOnly()
        Dim Key As String = "V" & Run
        Dim Reg As New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("N", F("TXTopno", Key))
        Reg.Tool("C", F("TXTloanno", "L77"))
        Approve("UL_Arbitration_Add.aspx", F("TXTopno", Key))
        Reg = New Register("maker1", "maker1", "UL_Arbitration_Add.aspx")
        Reg.Tool("V", F("TXTopno", Key))
        Assert.Contains("action=""UL_Arbitration_View.aspx?", Reg.Html)
        Assert.Equal("L77", Field(Reg.Html, "TXTloanno"))
        Assert.Matches("<input[^>]*name=""TXTloanno""[^>]*disabled", Reg.Html)
    End Sub

    ''' <summary>
    ''' The list options are in the page before New is pressed. The list values are stored as their
    ''' codes, the hidden address goes into BoBusAdd, and the grid becomes child rows.
    ''' </summary>
    <Fact>
    Public Sub Sarfaesi_NewConfirm_StoresGridRowsAddressAndListValuesThatComeBack()
        ' Four key fields; the tests find the row by AcctID alone, which is unique to this run.
        Dim Keys As Dictionary(Of String, String) = F("TXTBrID", "001", "TXTPrdID", "P1", "TXTAcctID", "AC" & Run, "TXTOpNo", "S" & Run)
        Dim Reg As New Register("maker1", "maker1", "UL_SARFAESI_Add.aspx")
        Assert.Contains(">Mortgage deed</option>", Reg.Html)
        Reg.Tool("N", Keys)
        Reg.Tool("C", F("TXTBroName", "Borrower S", "CBODocument", "MTG", "CBOLegalcases", "DRT", "HDNHdnBusAdd", Addr, "GRDMortgagor_GrdXml", Rows))
        Assert.Contains("is saved and waits for authorisation.", Reg.Message())
        Dim Id As Object = Scalar("SELECT HDU_PK_ID FROM CRT_tSARFAESI WHERE AcctID = @p0 AND RecStatus = 'U'", "AC" & Run)
        Assert.Equal("MTG|DRT|" & Addr, Scalar("SELECT Document || '|' || Legalcases || '|' || BoBusAdd FROM CRT_tSARFAESI WHERE HDU_PK_ID = @p0", Id))
        ' COUNT(*) comes back as a 64-bit integer, so the expected value is the Long 2L.
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM CRT_tSARFAESI_Mortgagor WHERE HDU_PK_ID = @p0", Id))
        ' The checker's U view must show the stored list code as the selected option and give the
        ' grid rows back in its XML.
        Dim Chk As New Register("checker1", "checker1", "UL_SARFAESI_Add.aspx")
        Chk.Tool("U", Keys)
        Assert.Matches("<option selected=""selected"" value=""DRT"">", Chk.Html)
        Assert.Contains("<name>Sita</name>", Field(Chk.Html, "GRDMortgagor_GrdXml"))
    End Sub

    ''' <summary>
    ''' The walk needs a GetIt string for each page: a page prefix followed by the key values,
    ''' joined with '|'.
    ''' </summary>
    <Fact>
    Public Sub BothRegisters_ApproveRejectModifyHistoryViewPrintGetItDeleteAndDraft()
        RegisterWalk.Walk("UL_Arbitration_Add.aspx", "CRT_tArbitration", F("TXTopno", "W" & Run), "TXTborrowername", "arb|W" & Run)
        RegisterWalk.Walk("UL_SARFAESI_Add.aspx", "CRT_tSARFAESI", F("TXTBrID", "001", "TXTPrdID", "P1", "TXTAcctID", "AW" & Run, "TXTOpNo", "W" & Run), "TXTBroName", "sfi|001|P1|AW" & Run & "|W" & Run)
    End Sub
End Class

' The rest of the life cycle of a register, walked as a person does (also used by
' FileReviewTests and LoanRegistersTests): the checker approves and rejects, Modify brings the record
' back, History shows the old version and is audited, View is read-only, Print and GetIt find it, a Delete is approved,
' a draft comes back by Get draft. keys: the key fields, the last named TXT + the table's key column;
' fld: an input the maker fills; getIt: what a person types in the GetIt box.
Friend Module RegisterWalk
    ''' <summary>
    ''' Col strips the three-character prefix from the last key name, so "TXTopno" becomes "opno".
    ''' Key is the last value. Both rely on the last key being the table's key column.
    ''' </summary>
    Friend Sub Walk(page As String, tbl As String, keys As Dictionary(Of String, String), fld As String, getIt As String)
        Dim Col As String = keys.Keys.Last().Substring(3), Key As String = keys.Values.Last()
        ' Each step opens a fresh Register. One record then passes through its versions: New
        ' approved with "one", Modify to "two" rejected, Modify to "two" again approved.
        Open(page, "maker1", "N", keys).Tool("C", New Dictionary(Of String, String) From {{fld, "one"}})
        Open(page, "checker1", "U", keys).Tool("A")
        Dim Reg As Register = Open(page, "maker1", "M", keys)
        Assert.Equal("one", Field(Reg.Html, fld))
        Reg.Tool("C", New Dictionary(Of String, String) From {{fld, "two"}})
        Open(page, "checker1", "U", keys).Tool("R")
        Open(page, "maker1", "M", keys).Tool("C", New Dictionary(Of String, String) From {{fld, "two"}})
        Open(page, "checker1", "U", keys).Tool("A")
        ' History must show the older "one", while the approved record now holds "two".
        Reg = Open(page, "maker1", "H", keys)
        Assert.Equal("one", Field(Reg.Html, fld))
        ' The MnuId to check is taken from the MID query parameter of the page path. Only audit
        ' rows logged in the last minute count, so older runs do not satisfy the assertion.
        Assert.NotEqual(0L, Scalar("SELECT COUNT(*) FROM FRW_tAuditTrail WHERE UsrId = 'MAKER1' AND MnuId = @p0 AND Action = 'History' AND LoggedAt > now() - interval '1 minute'", Regex.Match(Reg.Path, "MID=([^&]*)").Groups(1).Value))
        Reg = Open(page, "maker1", "V", keys)
        Assert.Equal("two", Field(Reg.Html, fld))
        Assert.Matches("<input[^>]*name=""" & fld & """[^>]*disabled", Reg.Html)
        Reg = Open(page, "maker1", "P", keys)
        ' Print puts a window.open call in the page. The URL inside it is fetched, and that page
        ' must contain the saved value.
        Assert.Contains(">two<", Reg.Web.GetPage(Regex.Match(Reg.Html, "window\.open\('([^']*)'").Groups(1).Value))
        Reg = New Register("maker1", "maker1", page)
        ' GetIt needs no key fields. The composite string typed in the GetIt box alone loads the
        ' record.
        Assert.Equal("two", Field(Reg.Post("btnGetIt", New Dictionary(Of String, String) From {{"txtGetIt", getIt}}), fld))
        ' Delete only asks for authorisation. The checker's approval below completes it.
        Assert.Contains("Deletion of record", Open(page, "maker1", "D", keys).Message())
        Open(page, "checker1", "U", keys).Tool("A")
        Dim Versions As String = "SELECT string_agg(RecStatus || OprtnTag, ',' ORDER BY HDU_PK_ID) FROM " & tbl & " WHERE " & Col & " = @p0"
        ' The four versions in id order are the New, the rejected Modify, the approved Modify and
        ' the approved Delete. Each appears as RecStatus followed by OprtnTag.
        Assert.Equal("HN,RM,HM,HD", Scalar(Versions, Key))
        ' The dictionary is copied first so the caller's keys stay untouched. The draft key then
        ' gets an apostrophe appended, which the page must carry through saving, reloading and
        ' querying.
        keys = New Dictionary(Of String, String)(keys)
        keys(keys.Keys.Last()) = Key & "'F"
        Reg = Open(page, "maker1", "N", keys)
        ' F saves a draft, and G brings it back with the field filled. After Confirm, only one
        ' "UN" row exists for that key, so the draft left no version row in this table.
        Reg.Tool("F", New Dictionary(Of String, String) From {{fld, "drafted"}})
        Assert.Contains(Key & "'F", Reg.Message())
        Reg = Open(page, "maker1", "G", keys)
        Assert.Equal("drafted", Field(Reg.Html, fld))
        Reg.Tool("C")
        Assert.Equal("UN", Scalar(Versions, Key & "'F"))
    End Sub

    ' The register opened from the menu by user, with the key fields typed before toolbar button letter.
    Private Function Open(page As String, user As String, letter As String, keys As Dictionary(Of String, String)) As Register
        Dim Reg As New Register(user, user, page)
        Reg.Tool(letter, keys)
        Return Reg
    End Function
End Module
