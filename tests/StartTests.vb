Option Strict Off
Imports Xunit

' Sign-in, the home menu, and the loan application master saving its first record.
Public Class StartTests
    ''' <summary>
    ''' "S" plus ticks modulo 10,000,000,000, so each run uses keys not yet in the table.
    ''' </summary>
    Private Shared ReadOnly Key As String = "S" & (DateTime.Now.Ticks Mod 10000000000L)

    <Fact>
    Public Sub SignIn_OpensHomeMenuWithRegisterAndPageWithCaptionsAndStatusBar()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        ' The path taken from the menu link carries the menu and screen codes in its query.
        Assert.Contains("MID=M_LAM&SCR=LAM", Reg.Path)
        Assert.Contains(">Serial No<", Reg.Html)
        Assert.Contains("Main Branch", Reg.Html)
        ' The signed-in user is shown upper-cased with the role in brackets.
        Assert.Contains("MAKER1[MAKER]", Reg.Html)
        Assert.Contains("14/12/2026", Reg.Html)
    End Sub

    <Fact>
    Public Sub SignIn_WrongPasswordOrEmptyUserIsRefused()
        Dim Web As New Browser()
        Dim Html As String = Web.GetPage("UI_login.aspx")
        ' Both attempts post the same login page as first served, so each starts from the original
        ' form. A user id of a single space counts as empty.
        Dim Wrong As String = Web.PostBack(Html, "UI_login.aspx", New Dictionary(Of String, String) From {{"TXTUsrId", "maker1"}, {"TXTPassword", "nope"}, {"BtnLogin", "Sign in"}})
        Assert.Contains("The user id or password is wrong.", Wrong)
        Dim Empty As String = Web.PostBack(Html, "UI_login.aspx", New Dictionary(Of String, String) From {{"TXTUsrId", " "}, {"TXTPassword", "maker1"}, {"BtnLogin", "Sign in"}})
        Assert.Contains("Enter your user id.", Empty)
        ' Without a session, the register answers with a script sending the browser to sign-in.
        Assert.Contains("FnLinkUp('/UI_login.aspx')", Web.GetPage("UL_LoanAppMaster_Add.aspx?ACR=M&MID=M_LAM&SCR=LAM&MPT=x"))
    End Sub

    <Fact>
    Public Sub NewConfirm_StoresUnauthorisedRecordAndAuditsEachAction()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTSI_No", Key}})
        ' The remarks carry markup characters and a line break, so the free-text post and storage
        ' are exercised.
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTCustomer_ID", "C77"}, {"TTNAMOUNT_Applied", "125000.5"}, {"TTDDate_Of_Receipt", "01/12/2026"}, {"MULRemarks", "first <line>" & vbCrLf & "second"}})
        Assert.Contains("Record " & Key & " is saved and waits for authorisation.", Reg.Message())
        Assert.Equal("U", Scalar("SELECT RecStatus FROM CRT_tLoanAPPMaster WHERE SI_No = @p0", Key))
        Assert.Equal(125000.5, Scalar("SELECT AMOUNT_Applied FROM CRT_tLoanAPPMaster WHERE SI_No = @p0", Key))
        Assert.Equal("01/12/2026", Scalar("SELECT Date_Of_Receipt FROM CRT_tLoanAPPMaster WHERE SI_No = @p0", Key))
        ' Counts distinct actions rather than rows for MAKER1 on M_LAM in the last five minutes,
        ' so extra page loads by other tests still give 3.
        Assert.Equal(3L, Scalar("SELECT COUNT(DISTINCT Action) FROM FRW_tAuditTrail WHERE UsrId = 'MAKER1' AND MnuId = 'M_LAM' AND Action IN ('PageLoad', 'Add', 'Confirm') AND LoggedAt > now() - interval '5 minutes'"))
    End Sub

    <Fact>
    Public Sub Confirm_WithEmptyKeyIsRefusedAndStoresNothing()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        ' "N" without fields leaves the key empty. The confirm must fail validation, and nothing
        ' is found under the unique customer id.
        Reg.Tool("N")
        Reg.Tool("C", New Dictionary(Of String, String) From {{"TXTCustomer_ID", "E" & Key}})
        Assert.Contains("Enter SI_No.", Reg.Message())
        Assert.Contains("Validations", Reg.Message())
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM CRT_tLoanAPPMaster WHERE Customer_ID = @p0", "E" & Key))
    End Sub

    ' Sign out from a register ends the session; a register reopened from the home menu after View starts idle.
    <Fact>
    Public Sub SignOutFromRegister_HomeMenuAndRegisterSendToSignIn()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        ' The sign-out script appears HTML-encoded inside the onclick attribute.
        Assert.Contains("onclick=""FnLinkUp(&#39;/UI_login.aspx&#39;);""", Reg.Html)
        ' Fetching the sign-in page ends the session, so home redirects to sign-in, which LastUrl
        ' shows after the redirect.
        Reg.Web.GetPage("UI_login.aspx")
        Reg.Web.GetPage("UI_Home.aspx")
        Assert.StartsWith("UI_login.aspx", Reg.Web.LastUrl)
        Assert.Contains("<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')", Reg.Web.GetPage(Reg.Path))
    End Sub

    <Fact>
    Public Sub ViewThenHome_RegisterOpenedFromMenuIsIdle()
        Dim Reg As New Register("maker1", "maker1", "UL_LoanAppMaster_Add.aspx")
        Reg.Tool("N", New Dictionary(Of String, String) From {{"TXTSI_No", "H" & Key}})
        ' "C" without fields stores the record with the key still on the page; "Z" clears it
        ' before "V".
        Reg.Tool("C")
        Reg.Tool("Z")
        Reg.Tool("V", New Dictionary(Of String, String) From {{"TXTSI_No", "H" & Key}})
        Assert.StartsWith("UL_LoanAppMaster_View.aspx", Reg.Path)
        Assert.Contains("FnLinkUp('/UI_Home.aspx')", Reg.Post("BtnClose", New Dictionary(Of String, String)))
        Reg.Html = Reg.Web.GetPage("UI_Home.aspx")
        ' The Add path is the View path with the page name swapped and the query kept. It must
        ' open with no key and no toolbar letter pending.
        Reg.Html = Reg.Web.GetPage(Reg.Path.Replace("_View", "_Add"))
        Assert.Equal("", Field(Reg.Html, "TXTSI_No"))
        Assert.Equal("", Field(Reg.Html, "ToolTxt"))
    End Sub
End Class
