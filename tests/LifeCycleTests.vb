Option Strict Off
Imports System.Text.RegularExpressions
Imports Xunit

' The maker-checker life cycle on the loan application master, through the site.
Public Class LifeCycleTests
    ''' <summary>
    ''' Ticks modulo 1,000,000,000 gives up to nine digits. They are appended to key prefixes such
    ''' as "LA", so keys from earlier runs against the same database are not reused.
    ''' </summary>
    Private Shared Run As String = (DateTime.Now.Ticks Mod 1000000000L).ToString

    Private Shared Function Maker() As Register
        Return New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
    End Function

    Private Shared Function Checker() As Register
        Return New Register("checker1", "checker1", "UL_LoanAppMaster_Add.aspx")
    End Function

    ''' <summary>
    ''' Reads kv as name, value pairs, so Fields("A","1","B","2") gives {A:1, B:2}. A repeated name
    ''' keeps its last value, no arguments give an empty dictionary, and an odd count throws on the
    ''' missing value.
    ''' </summary>
    Private Shared Function Fields(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(kv(i)) = kv(i + 1)
        Next
        Return d
    End Function

    ' A new record confirmed by the maker and, unless pending, approved by the checker.
    Private Shared Function Stored(key As String, customer As String, Optional approve As Boolean = True) As String
        ' The maker posts "N" with the key, then "C" with the customer. When approve is True, a
        ' separate checker session with its own cookies loads the record with "U" and posts "A".
        Dim Reg As Register = Maker()
        Reg.Tool("N", Fields("TXTSI_No", key))
        Reg.Tool("C", Fields("TXTCustomer_ID", customer))
        If approve Then
            Reg = Checker()
            Reg.Tool("U", Fields("TXTSI_No", key))
            Reg.Tool("A")
        End If
        Return key
    End Function

    Private Shared Function Versions(key As String) As String
        ' Lists every stored row of the key oldest first by HDU_PK_ID, each as RecStatus,
        ' OprtnTag, ":" and Customer_ID. An authorised row with OLD plus a pending modification to
        ' NEW reads "AN:OLD,UM:NEW", and a null customer leaves nothing after the colon.
        Return CStr(Scalar("SELECT string_agg(RecStatus || OprtnTag || ':' || COALESCE(Customer_ID, ''), ',' ORDER BY HDU_PK_ID) FROM CRT_tLoanAPPMaster WHERE SI_No = @p0", key))
    End Function

    Private Shared Function Disabled(html As String, id As String) As Boolean
        ' The lookahead pins the match to an input tag carrying this id, then requires a "
        ' disabled" attribute anywhere in that same tag before its ">".
        Return Regex.IsMatch(html, "<input(?=[^>]*\sid=""" & id & """)[^>]*\sdisabled", RegexOptions.IgnoreCase)
    End Function

    <Fact>
    Public Sub Checker_LoadsPendingReadOnly_ApprovesOrRejects_MakerCannotApproveOwn()
        ' Both records stay pending so the checker has something to decide. The maker's "A" on its
        ' own pending record must produce a refusal message.
        Dim KeyA As String = Stored("LA" & Run, "CUS-A", False)
        Dim KeyR As String = Stored("LR" & Run, "CUS-R", False)
        Dim Own As Register = Maker()
        Own.Tool("U", Fields("TXTSI_No", KeyA))
        Own.Tool("A")
        Assert.Contains("may not authorise", Own.Message())
        Dim Reg As Register = Checker()
        Reg.Tool("U", Fields("TXTSI_No", KeyA))
        ' The checker sees the pending values but the field is locked.
        Assert.Equal("CUS-A", Field(Reg.Html, "TXTCustomer_ID"))
        Assert.True(Disabled(Reg.Html, "TXTCustomer_ID"))
        Reg.Tool("A")
        Assert.Contains("is authorised", Reg.Message())
        ' After "Z" the form is empty (see the clear test), so the second record loads on a clean
        ' page.
        Reg.Tool("Z")
        Reg.Tool("U", Fields("TXTSI_No", KeyR))
        Reg.Tool("R")
        ' Each key still has a single row: "A" set its status to A, "R" set it to R, both keeping
        ' tag N.
        Assert.Equal("AN:CUS-A", Versions(KeyA))
        Assert.Equal("RN:CUS-R", Versions(KeyR))
    End Sub

    <Fact>
    Public Sub Modify_PendsUntilApproved_ThenOldVersionIsHistory()
        Dim Key As String = Stored("LM" & Run, "OLD")
        Dim Reg As Register = Maker()
        Reg.Tool("M", Fields("TXTSI_No", Key))
        Assert.Equal("OLD", Field(Reg.Html, "TXTCustomer_ID"))
        ' The change is not applied in place: the authorised row stays and a second, unauthorised
        ' row with tag M carries the new value.
        Reg.Tool("C", Fields("TXTCustomer_ID", "NEW"))
        Assert.Equal("AN:OLD,UM:NEW", Versions(Key))
        ' A fresh maker session reopening the key gets the pending version with HDNDisableAll "Y"
        ' and the field locked, so no second change can be stacked on the first.
        Reg = Maker()
        Reg.Tool("M", Fields("TXTSI_No", Key))
        Assert.Equal("NEW", Field(Reg.Html, "TXTCustomer_ID"))
        Assert.Equal("Y", Field(Reg.Html, "HDNDisableAll"))
        Assert.True(Disabled(Reg.Html, "TXTCustomer_ID"))
        Reg = Checker()
        Reg.Tool("U", Fields("TXTSI_No", Key))
        Reg.Tool("A")
        ' Approval turns the old row to status H and the pending row to A, keeping both.
        Assert.Equal("HN:OLD,AM:NEW", Versions(Key))
        Reg.Tool("Z")
        ' "H" with the key loads the superseded row, so the old value is shown.
        Reg.Tool("H", Fields("TXTSI_No", Key))
        Assert.Equal("OLD", Field(Reg.Html, "TXTCustomer_ID"))
    End Sub

    <Fact>
    Public Sub RejectedChange_KeepsAuthorisedRecord()
        Dim Key As String = Stored("LJ" & Run, "KEEP")
        Dim Reg As Register = Maker()
        Reg.Tool("M", Fields("TXTSI_No", Key))
        Reg.Tool("C", Fields("TXTCustomer_ID", "DROP"))
        Reg = Checker()
        Reg.Tool("U", Fields("TXTSI_No", Key))
        Reg.Tool("R")
        ' Rejection marks only the pending change R; the authorised KEEP row is untouched.
        Assert.Equal("AN:KEEP,RM:DROP", Versions(Key))
    End Sub

    <Fact>
    Public Sub Delete_RemovesRecordOnlyOnceApproved()
        Dim Key As String = Stored("LD" & Run, "GONE")
        Dim Reg As Register = Maker()
        Reg.Tool("D", Fields("TXTSI_No", Key))
        Assert.Contains("Deletion of record " & Key, Reg.Message())
        ' The deletion is pending: a UD row is added beside the authorised one.
        Assert.Equal("AN:GONE,UD:GONE", Versions(Key))
        Reg = Checker()
        Reg.Tool("U", Fields("TXTSI_No", Key))
        Reg.Tool("A")
        ' Once approved, both rows are status H and none is A, which is why the later "M" reports
        ' the record as not found.
        Assert.Equal("HN:GONE,HD:GONE", Versions(Key))
        Reg.Tool("Z")
        Reg.Tool("M", Fields("TXTSI_No", Key))
        Assert.Contains("is not found", Reg.Message())
    End Sub

    <Fact>
    Public Sub Draft_ComesBackEditable_AndConfirmsAsNewRecord()
        Dim Key As String = "LF" & Run
        Dim Reg As Register = Maker()
        Reg.Tool("N", Fields("TXTSI_No", Key))
        ' "F" stores the row with status D instead of U.
        Reg.Tool("F", Fields("TXTCustomer_ID", "DRAFTED"))
        Assert.Equal("DN:DRAFTED", Versions(Key))
        Reg = Maker()
        Reg.Tool("G", Fields("TXTSI_No", Key))
        Assert.Equal("DRAFTED", Field(Reg.Html, "TXTCustomer_ID"))
        Assert.False(Disabled(Reg.Html, "TXTCustomer_ID"))
        ' "C" posts the draft form as rendered, so DRAFTED travels from the page, and the same
        ' single row becomes UN instead of a second row being added.
        Reg.Tool("C")
        Assert.Equal("UN:DRAFTED", Versions(Key))
    End Sub

    <Fact>
    Public Sub View_OpensViewPageReadOnly_AndModifyHandsBackToAddPage()
        Dim Key As String = Stored("LV" & Run, "SEEN")
        Dim Reg As Register = Maker()
        ' Path follows the last answered URL, which here is the View page rather than the Add
        ' page.
        Reg.Tool("V", Fields("TXTSI_No", Key))
        Assert.StartsWith("UL_LoanAppMaster_View.aspx", Reg.Path)
        Assert.Equal("SEEN", Field(Reg.Html, "TXTCustomer_ID"))
        Assert.True(Disabled(Reg.Html, "TXTCustomer_ID"))
        Assert.Contains(">Authorised<", Reg.Html)
        Assert.Contains(">MAKER1<", Reg.Html)
        Reg.Tool("M")
        Assert.StartsWith("UL_LoanAppMaster_Add.aspx", Reg.Path)
        Assert.Equal(Key, Field(Reg.Html, "TXTSI_No"))
    End Sub

    <Fact>
    Public Sub Print_OpensReportOfRecord()
        Dim Key As String = Stored("LP" & Run, "PRINTED")
        Dim Reg As Register = Maker()
        Reg.Tool("P", Fields("TXTSI_No", Key))
        ' Takes the first window.open URL in the answer and fetches it through the same Browser,
        ' so the signed-in cookies go with it.
        Dim Url As String = Regex.Match(Reg.Html, "window\.open\('([^']*)'").Groups(1).Value
        Dim Report As String = Reg.Web.GetPage(Url)
        Assert.Contains(Key, Report)
        Assert.Contains("PRINTED", Report)
    End Sub

    <Fact>
    Public Sub ClearCancelAndExecute_ClearFormWithoutMessage()
        Dim Reg As Register = Maker()
        Reg.Tool("N", Fields("TXTSI_No", "LX" & Run))
        ' After "L" the typed customer is gone; "Z" then empties the key, and "E" opens no message
        ' box.
        Reg.Tool("L", Fields("TXTCustomer_ID", "TYPED"))
        Assert.Equal("", Field(Reg.Html, "TXTCustomer_ID"))
        Reg.Tool("Z")
        Assert.Equal("", Field(Reg.Html, "TXTSI_No"))
        Reg.Tool("E")
        Assert.Equal("", Reg.Message())
    End Sub

    <Fact>
    Public Sub GetIt_OpensScreenInItsModeWithKey()
        Dim Key As String = Stored("LG" & Run, "GOT")
        Dim Reg As Register = Maker()
        ' txtGetIt holds a prefix and the key joined by "|"; the answer is the page with the
        ' record's fields filled.
        Reg.Post("btnGetIt", Fields("txtGetIt", "lam|" & Key))
        Assert.Equal(Key, Field(Reg.Html, "TXTSI_No"))
        Assert.Equal("GOT", Field(Reg.Html, "TXTCustomer_ID"))
        ' An unknown prefix answers with a script that puts focus back on txtGetIt.
        Reg.Post("btnGetIt", Fields("txtGetIt", "NOSUCH|1"))
        Assert.Contains("txtGetIt').focus()", Reg.Html)
    End Sub

    <Fact>
    Public Sub UpAndClose_LeadToHomeMenu_RoleWithoutMenuIsRefused()
        Dim Reg As Register = Maker()
        Assert.Contains("FnLinkUp('/UI_Home.aspx')", Reg.Post("BtnClose", Fields()))
        Dim Viewer As New Browser()
        ' viewer1 signs in on a bare Browser, because its home menu has no link to this page and
        ' the Register constructor would throw.
        Dim Html As String = Viewer.PostBack(Viewer.GetPage("UI_login.aspx"), "UI_login.aspx", Fields("TXTUsrId", "viewer1", "TXTPassword", "viewer1", "BtnLogin", "Sign in"))
        Assert.DoesNotContain("UL_LoanAppMaster_Add.aspx", Html)
        ' Opening the maker's page path directly is refused, and posting the message box's hidden
        ' button sends the viewer home.
        Html = Viewer.GetPage(Reg.Path)
        Assert.Contains("You may not open this menu.", Html)
        Assert.Contains("FnLinkUp('/UI_Home.aspx')", Viewer.PostBack(Html, Reg.Path, Fields("HdnErrMsgvalue", ""), "btnHdnErrMsg"))
    End Sub
End Class
