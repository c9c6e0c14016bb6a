Option Strict Off
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

' The bank guarantee register, its View page and its child menu.
Public Class BnkGuarntRegTests
    ''' <summary>
    ''' The "G" prefix plus the last ten tick digits. Seq below adds a counter so each test gets its
    ''' own account.
    ''' </summary>
    Private Shared ReadOnly Run As String = "G" & (DateTime.Now.Ticks Mod 10000000000L)
    Private Shared Seq As Integer

    ' A new account id for each test; the branch and product are fixed.
    Private Shared Function Keys() As Dictionary(Of String, String)
        ' Interlocked.Increment keeps the numbers distinct even when tests run in parallel. With
        ' Run "G5678901234", the first call gives "G56789012341".
        Return New Dictionary(Of String, String) From {{"TXTBrID", "001"}, {"LBLPrdID", "BG"}, {"TXTAcctID", Run & Threading.Interlocked.Increment(Seq)}}
    End Function

    ' Signs in as the maker, types the key, then New and Confirm with fields.
    Private Shared Function NewConfirm(k As Dictionary(Of String, String), fields As Dictionary(Of String, String)) As Register
        ' The key is typed with New; the other fields are posted with Confirm. The caller checks
        ' the message.
        Dim Reg As New Register("maker1", "maker1", "UL_BnkGuarntReg_Add.aspx")
        Reg.Tool("N", k)
        Reg.Tool("C", fields)
        Return Reg
    End Function

    ' The page the form posts back to (its action), as a path.
    Private Shared Function FormPath(html As String) As String
        ' The form's action, with entities decoded and leading dots and slashes trimmed. For
        ' example, "./UL_X.aspx?a=1&amp;b=2" becomes "UL_X.aspx?a=1&b=2", ready for Reg.Path or
        ' GetPage.
        Return HttpUtility.HtmlDecode(Regex.Match(html, "<form\b[^>]*\saction=""([^""]*)""").Groups(1).Value).TrimStart("."c, "/"c)
    End Function

    ' The JS-string arguments of the first call fn('…','…') in the page's scripts.
    Private Shared Function ScriptArgs(html As String, fn As String) As String()
        ' Matches only calls whose arguments are all single-quoted strings with no spaces between
        ' them. Backslash escapes are allowed inside the quotes. Each argument is unescaped, and
        ' the test fails with a message when no call is found.
        Dim m As Match = Regex.Match(html, fn & "\(((?:'(?:[^'\\]|\\.)*',?)*)\)")
        Assert.True(m.Success, "no " & fn & " call")
        Return Regex.Matches(m.Groups(1).Value, "'((?:[^'\\]|\\.)*)'").Cast(Of Match).Select(Function(a) Regex.Unescape(a.Groups(1).Value)).ToArray
    End Function

    ' The HDNCommon values of the child menu's items.
    Private Shared Function ChildItems(html As String) As String()
        ' One entry per element with class childmenuitem: the decoded data-item value, which is
        ' posted back as HDNCommon.
        Return Regex.Matches(html, "class=""childmenuitem""[^>]*data-item=""([^""]*)""").Cast(Of Match).Select(Function(m) HttpUtility.HtmlDecode(m.Groups(1).Value)).ToArray
    End Function

    ''' <summary>
    ''' The confirm message joins the three keys with '/'. The reply page carries a yes/no prompt
    ''' for the child screens.
    ''' </summary>
    <Fact>
    Public Sub NewConfirm_StoresUnauthorisedGuaranteeAsksForChildScreensAndRefusesEmptyKey()
        Dim k = Keys()
        Dim Reg = NewConfirm(k, New Dictionary(Of String, String) From {{"TXTBnkGuarntName", "Acme Ltd"}, {"TTNAmtofGuarnt", "150000.25"}, {"TTDDueDateOfGuarnt", "31/12/2027"}, {"CBOStatus", "L"}, {"CHKissueofletterofGuarntReview", "on"}, {"MULRemark", "a <b>" & vbCrLf & "c"}})
        Assert.Contains("Record 001/BG/" & k("TXTAcctID") & " is saved and waits for authorisation.", Reg.Message())
        Assert.Contains("'yesno'", Reg.Html)
        Assert.Contains("Do you want to go on to the child screens?", Reg.Html)
        Dim Where As String = " FROM INT_tBnkGuarntReg WHERE BrID = '001' AND PrdID = 'BG' AND AcctID = @p0"
        ' The checkbox posted as "on" is stored as Y. The date and list code stay as typed.
        Assert.Equal("U|N|Acme Ltd|L|Y|31/12/2027", Scalar("SELECT RecStatus || '|' || OprtnTag || '|' || BnkGuarntName || '|' || Status || '|' || issueofletterofGuarntReview || '|' || DueDateOfGuarnt" & Where, k("TXTAcctID")))
        Assert.Equal(150000.25, Scalar("SELECT AmtofGuarnt" & Where, k("TXTAcctID")))
        ' PageLoad, Add and Confirm must each have been audited for this menu within the last five
        ' minutes.
        Assert.Equal(3L, Scalar("SELECT COUNT(DISTINCT Action) FROM FRW_tAuditTrail WHERE UsrId = 'MAKER1' AND MnuId = 'M_BGR' AND Action IN ('PageLoad', 'Add', 'Confirm') AND LoggedAt > now() - interval '5 minutes'"))

        Dim Before As Object = Scalar("SELECT COUNT(*) FROM INT_tBnkGuarntReg")
        ' With PrdID and AcctID empty, Confirm is refused. The table's row count must not change.
        Dim Empty = NewConfirm(New Dictionary(Of String, String) From {{"TXTBrID", "001"}, {"LBLPrdID", ""}, {"TXTAcctID", ""}}, New Dictionary(Of String, String))
        Assert.Contains("Enter BrID, PrdID, AcctID.", Empty.Message())
        Assert.Equal(Before, Scalar("SELECT COUNT(*) FROM INT_tBnkGuarntReg"))
    End Sub

    ''' <summary>
    ''' The View page shows values in VLB-prefixed, disabled inputs. Pressing M there hands the
    ''' record back to the Add page.
    ''' </summary>
    <Fact>
    Public Sub View_ShowsTheGuaranteeReadOnlyAndModifyHandsOffToTheAddPage()
        Dim k = Keys()
        NewConfirm(k, New Dictionary(Of String, String) From {{"TXTBnkGuarntName", "Viewed Ltd"}, {"TTNAmtofGuarnt", "2500"}})
        Dim Reg As New Register("maker1", "maker1", "UL_BnkGuarntReg_Add.aspx")
        Reg.Tool("V", k)
        Assert.StartsWith("UL_BnkGuarntReg_View.aspx?", FormPath(Reg.Html))
        Assert.Equal("Viewed Ltd", Field(Reg.Html, "VLBBnkGuarntName"))
        Assert.Equal("2500", Field(Reg.Html, "VLBAmtofGuarnt"))
        Assert.Matches("<input[^>]*disabled=""disabled""[^>]*id=""VLBBnkGuarntName""", Reg.Html)
        ' Pointing Path at the View page makes the next toolbar post go there, not to the Add
        ' page.
        Reg.Path = FormPath(Reg.Html)
        Reg.Tool("M")
        Assert.StartsWith("UL_BnkGuarntReg_Add.aspx?", FormPath(Reg.Html))
    End Sub

    ''' <summary>
    ''' No child items appear before an action. After New, the items must equal this menu's child
    ''' rows for the MAKER role, built with the same '|' layout and sorted by SortNo. Cancel (Z)
    ''' clears them again.
    ''' </summary>
    <Fact>
    Public Sub ChildMenu_ShowsTheChildScreensOfTheMenuRowsForTheActionAndGoesOnCancel()
        Dim Reg As New Register("maker1", "maker1", "UL_BnkGuarntReg_Add.aspx")
        Assert.Empty(ChildItems(Reg.Html))
        Reg.Tool("N", Keys())
        Dim Rows As Object = Scalar("SELECT string_agg(M.link || '|' || R.AccessRights || '|' || M.MId || '|' || M.ScrId || '|' || M.MenuPath, ',' ORDER BY M.SortNo) FROM SAM_tMenu M JOIN SAM_tMenuRights R ON R.MId = M.MId AND R.JobRole = 'MAKER' WHERE M.ParentMId = 'M_BGR' AND M.MnuType = 'C'")
        Assert.Equal(CStr(Rows), String.Join(",", ChildItems(Reg.Html)))
        Assert.Contains("value=""Loan application master""", Reg.Html)
        Reg.Tool("Z")
        Assert.Empty(ChildItems(Reg.Html))
    End Sub

    <Fact>
    Public Sub ChildPage_OpenedFromTheChildMenuAfterConfirmReturnsToTheGuaranteeInModifyMode()
        Dim k = Keys()
        Dim Reg = NewConfirm(k, New Dictionary(Of String, String) From {{"TXTBnkGuarntName", "Parent Ltd"}})
        ' Answering yes to the confirm prompt goes through the hidden button and puts the page in
        ' Modify mode. The first child item is then chosen.
        Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, New Dictionary(Of String, String) From {{"HdnErrMsgvalue", "Y"}}, "btnHdnErrMsg")
        Assert.Equal("M", Field(Reg.Html, "ToolTxt"))
        Reg.Html = Reg.Web.PostBack(Reg.Html, Reg.Path, New Dictionary(Of String, String) From {{"HDNCommon", ChildItems(Reg.Html)(0)}}, "btnChildMnu")

        ' FnOpenWindow(url, acr, mid, scr, mpt) opens url with the query string and CHILD=YES.
        Dim a() As String = ScriptArgs(Reg.Html, "FnOpenWindow")
        Dim ChildPath As String = a(0) & "?ACR=" & Uri.EscapeDataString(a(1)) & "&MID=" & Uri.EscapeDataString(a(2)) & "&SCR=" & Uri.EscapeDataString(a(3)) & "&MPT=" & Uri.EscapeDataString(a(4)) & "&CHILD=YES"
        Assert.Equal("/UL_LoanAppMaster_Add.aspx", a(0))
        ' Opened as a child, the page offers BtnParent and starts in New mode.
        Dim Child As String = Reg.Web.GetPage(ChildPath)
        Assert.Contains("id=""BtnParent""", Child)
        Assert.Equal("N", Field(Child, "ToolTxt"))

        ' BtnParent replies with a FnLinkUp call whose first argument is the parent URL. Fetching
        ' it must reopen the guarantee in Modify mode with its key, its saved name and its child
        ' menu.
        Dim Up As String = Reg.Web.PostBack(Child, ChildPath, New Dictionary(Of String, String), "BtnParent")
        Dim Parent As String = Reg.Web.GetPage(ScriptArgs(Up, "FnLinkUp")(0))
        Assert.StartsWith("UL_BnkGuarntReg_Add.aspx?", FormPath(Parent))
        Assert.Equal("M", Field(Parent, "ToolTxt"))
        Assert.Equal(k("TXTAcctID"), Field(Parent, "TXTAcctID"))
        Assert.Equal("Parent Ltd", Field(Parent, "TXTBnkGuarntName"))
        Assert.NotEmpty(ChildItems(Parent))
    End Sub
End Class
