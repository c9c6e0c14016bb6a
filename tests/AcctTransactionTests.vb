Option Strict Off
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Xml.Linq
Imports Xunit
Imports WELNONOFRW.FRW.TTXMLMessage

' The account transaction web services, called over HTTP as their AJAX callers do; each
' test runs against both services.
Public Class AcctTransactionTests
    ''' <summary>
    ''' Loops that use index i pass it to Acct as the last digit, so service 0 and service 1 write
    ''' to different accounts.
    ''' </summary>
    Private Shared ReadOnly Services() As String = {"OM_AcctTransaction1.asmx", "OM_AcctTransaction_TDS.asmx"}
    ''' <summary>
    ''' The last six digits of the tick count, zero-padded, tag every account of this run; a tick
    ''' count ending in 42137 gives "042137".
    ''' </summary>
    Private Shared ReadOnly Run As String = (DateTime.Now.Ticks Mod 1000000L).ToString("D6")

    ' A browser signed in as user (the password is the user id in lower case).
    Private Shared Function SignIn(user As String) As Browser
        Dim Web As New Browser()
        ' The login form is posted back to the page it came from, with the lower-cased user id as
        ' the password: "MAKER1" signs in with "maker1".
        Web.PostBack(Web.GetPage("UI_login.aspx"), "UI_login.aspx", New Dictionary(Of String, String) From {{"TXTUsrId", user}, {"TXTPassword", user.ToLower()}, {"BtnLogin", "Sign in"}})
        Return Web
    End Function

    ' Posts form fields (name, value, name, value …) to a web method; returns the string it returned.
    Private Shared Function Post(web As Browser, svc As String, method As String, ParamArray nv() As String) As String
        ' Pairs nv into name=value joined by "&", encoding only the values. ("a", "x y", "b", "1")
        ' gives "a=x+y&b=1". With an odd count, integer division drops the last name.
        Dim Data As String = String.Join("&", Enumerable.Range(0, nv.Length \ 2).Select(Function(i) nv(2 * i) & "=" & HttpUtility.UrlEncode(nv(2 * i + 1))))
        ' The path is relative to the client's base address, and the call blocks until the reply
        ' arrives.
        Dim R As HttpResponseMessage = web.Client.PostAsync(svc & "/" & method, New StringContent(Data, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).GetAwaiter().GetResult()
        ' The reply is XML whose root holds the returned string. Root.Value decodes its entities,
        ' so the caller gets the inner message as markup text.
        Return XDocument.Parse(R.Content.ReadAsStringAsync().GetAwaiter().GetResult()).Root.Value
    End Function

    ' The message a caller sends: its entities and one transaction of branch 001 with business column AcctID.
    Private Shared Function Msg(user As String, tag As String, acct As String, Optional prd As String = "", Optional opr As String = "") As String
        ' Seven entities; evDateTime and evModifiedBy go out empty.
        Dim Names() As String = {"evUsrId", "evOprtnTag", "evMnuId", "evScrId", "evUsrBrwLang", "evDateTime", "evModifiedBy"}
        Dim Vals() As String = {user, tag, "M_IAT", "IAT", "en-GB", "", ""}
        ' Each entity is a Collection holding its value under the key "INNERTEXT" and its name
        ' under "NAME".
        Dim Ent(Names.Length - 1) As Collection
        For i As Integer = 0 To Names.Length - 1
            Ent(i) = New Collection : Ent(i).Add(Vals(i), "INNERTEXT") : Ent(i).Add(Names(i), "NAME")
        Next
        Dim Ds As New DataSet("DETAIL")
        Dim Hdr As DataTable = Ds.Tables.Add("INT_tInstLdgrHdr")
        For Each c As String In {"AcctID", "DAcctID", "BrID", "PrdID", "OprID"} : Hdr.Columns.Add(c) : Next
        Hdr.Columns.Add("TxnAmount", GetType(Double))
        ' prd and opr default to empty, which lets the account-change event fill PrdID and OprID,
        ' as the test of that event checks.
        Hdr.Rows.Add(acct, "Interest payable", "001", prd, opr, 1500.25)
        Dim Ctl As DataTable = Ds.Tables.Add("TBLCONTROL")
        For Each c As String In {"BusnColumns", "BOGrdXML", "BOTotXML", "BOGrdCols", "BODynCtrlXML", "BODynXML"} : Ctl.Columns.Add(c) : Next
        ' Only BusnColumns gets a value. The other five control columns stay DBNull because
        ' Rows.Add fills columns from the left.
        Ctl.Rows.Add("AcctID")
        Return New clsXMLMessage().FuncSetXMLString(Ent, Ds, "<ERRMSG></ERRMSG>")
    End Function

    Private Shared Function Status(reply As String) As String
        ' The $ anchor requires the status to end the reply. No match gives "". The tests read
        ' "-1" as success and "0" as failure.
        Return Regex.Match(reply, "<ErrStatus>(.*)</ErrStatus>$").Groups(1).Value
    End Function

    ' The reply's message, with the operation tag set to tag for the next call.
    Private Shared Function Again(reply As String, tag As String) As String
        ' Drops everything from the first <ErrStatus> on and rewrites the operation tag. A reply
        ' without <ErrStatus> makes Substring throw, since IndexOf returns -1.
        Return Regex.Replace(reply.Substring(0, reply.IndexOf("<ErrStatus>")), "<evOprtnTag>[^<]*</evOprtnTag>", "<evOprtnTag>" & tag & "</evOprtnTag>")
    End Function

    Private Shared Function Item(reply As String, name As String) As String
        ' Matches the first element of that name whose content holds no "<". Escaped markup still
        ' matches and is decoded here, which is how BOGrdCols yields the <GRID> string. A missing
        ' element gives "".
        Return HttpUtility.HtmlDecode(Regex.Match(reply, "<" & name & ">([^<]*)</" & name & ">").Groups(1).Value)
    End Function

    ' A maker's account transaction stored unauthorised: the UI event, then Confirm.
    Private Shared Function Store(web As Browser, svc As String, acct As String) As String
        ' The TextChanged event on TXTAcctID comes first because its reply carries the PrdID and
        ' OprID the save needs. The save test finds them stored although Msg sent them empty.
        Dim Ui As String = Post(web, svc, "FnCallFrmUIEvent", "XMLString", Msg("MAKER1", "N", acct), "ctrlname", "TXTAcctID", "eventname", "TextChanged", "AllowOverride", "false")
        ' The event's reply, retagged "C", is what gets saved, so the values the service filled in
        ' reach FnSetToDB.
        Return Post(web, svc, "FnSetToDB", "XMLString", Again(Ui, "C"), "AllowOverride", "false", "StrSendToAudit", "Confirm")
    End Function

    ' The checker fetches the pending change of acct and authorises it.
    Private Shared Function Authorise(svc As String, acct As String) As String
        ' The checker gets a browser of its own, so the approval is never made under the maker's
        ' sign-in.
        Dim Web As Browser = SignIn("CHECKER1")
        Dim Fetched As String = Post(Web, svc, "FnFetchFrmDB", "XMLString", Msg("CHECKER1", "U", acct), "AllowOverride", "false", "StrSendToAudit", "GetUnauthorised")
        ' The fetched pending record is sent back with tag "A" and audit text "Approval". The
        ' callers here ignore the reply.
        Return Post(Web, svc, "FnSetToDB", "XMLString", Again(Fetched, "A"), "AllowOverride", "false", "StrSendToAudit", "Approval")
    End Function

    Private Shared Function Acct(test As Integer, svc As Integer) As String
        ' Run, then the test number, then the service index: Run "042137", test 3 and service 1
        ' give "001200104213731". The trailing digits stay unambiguous because test numbers are
        ' single digits.
        Return "0012001" & Run & test & svc
    End Function

    <Fact>
    Public Sub GetItForAJAX_ReturnsTheScreenOfTheAcronymOrNothing()
        For Each Svc As String In Services
            Dim Web As Browser = SignIn("MAKER1")
            ' Contains is used because the returned link may carry text around the checked path
            ' and query.
            Assert.Contains("/UL_LoanAppMaster_Add.aspx?ACR=M&MID=M_LAM&SCR=LAM", Post(Web, Svc, "FnGetItForAJAX", "strGetItVal", "LAM,K1", "ScreenID", "IAT", "evUsrId", "MAKER1", "evJobRole", "MAKER"))
            ' An acronym with no screen gives the empty string, not an error.
            Assert.Equal("", Post(Web, Svc, "FnGetItForAJAX", "strGetItVal", "NOPE,K1", "ScreenID", "IAT", "evUsrId", "MAKER1", "evJobRole", "MAKER"))
        Next
    End Sub

    <Fact>
    Public Sub BtnCloseForAJAX_ReturnsTheTopMenu()
        For Each Svc As String In Services
            Dim Menu As String = Post(SignIn("MAKER1"), Svc, "FnBtnCloseForAJAX", "evScrId", "IAT", "StrMnuId", "M_LAM", "evUsrId", "MAKER1", "evJobRole", "MAKER")
            ' Closing from any screen returns the HOME menu with the maker's access rights "M".
            Assert.Equal("HOME", Item(Menu, "MId"))
            Assert.Equal("M", Item(Menu, "AccessRights"))
        Next
    End Sub

    <Fact>
    Public Sub BtnUpForAJAX_ReturnsTheParentMenu()
        For Each Svc As String In Services
            Dim Menu As String = Post(SignIn("CHECKER1"), Svc, "FnBtnUpForAJAX", "evScrId", "LAM", "StrMnuId", "M_LAM", "evUsrId", "CHECKER1", "evJobRole", "CHECKER")
            Assert.Equal("HOME", Item(Menu, "MId"))
            ' The checker moving up from LAM gets HOME with rights "C".
            Assert.Equal("C", Item(Menu, "AccessRights"))
        Next
    End Sub

    <Fact>
    Public Sub CallFrmUIEvent_BuildsTheOptionsGridOfTheOperation()
        For i As Integer = 0 To 1
            ' PrdID 2001 and OprID ITDS are sent so the operation's options grid can be built.
            Dim Reply As String = Post(SignIn("MAKER1"), Services(i), "FnCallFrmUIEvent", "XMLString", Msg("MAKER1", "N", Acct(1, i), "2001", "ITDS"), "ctrlname", "TXTAcctID", "eventname", "TextChanged", "AllowOverride", "false")
            Assert.Equal("-1", Status(Reply))
            Assert.Contains("<HeadName>TDS_Amount</HeadName>", Item(Reply, "BOGrdXML"))
            Assert.Equal("TTBIntAcctTxn_TXTInterest,TTBIntAcctTxn_TXTTDS_Amount", Item(Reply, "BOTotXML"))
            Assert.Equal("<GRID ID=""TTBIntAcctTxn_GrdTrans"" XMLID=""#TTBIntAcctTxn_HdnGrdTrans""><COL CAPTION=""Option"" WIDTH=""100px"" ALIGN=""Left"" FIELD=""HeadName"" /><COL CAPTION=""AcctID"" WIDTH=""100px"" ALIGN=""Left"" FIELD=""AcctID"" /><COL CAPTION=""Interest"" WIDTH=""200px"" ALIGN=""Right"" FIELD=""Interest"" /><COL CAPTION=""TDS Amount"" WIDTH=""200px"" ALIGN=""Right"" FIELD=""TDS_Amount"" /><COL CAPTION=""TxnAmount"" WIDTH=""200px"" ALIGN=""Right"" FIELD=""TxnAmount"" /></GRID>", Item(Reply, "BOGrdCols"))
            ' The alternation accepts ReadOnly on either side of the id inside the same tag.
            Assert.Matches("id='TTBIntAcctTxn_TXTTDS_Amount'[^>]*ReadOnly|ReadOnly[^>]*id='TTBIntAcctTxn_TXTTDS_Amount'", Item(Reply, "BODynCtrlXML"))
            Assert.Contains("class='mandatorylabel'>TDS amount</span>", Item(Reply, "BODynCtrlXML"))
            ' Each entry is "control.field:", and the last one also ends with a colon.
            Assert.Equal("TTBIntAcctTxn_TXTTxnAmount.TxnAmount:TTBIntAcctTxn_TXTInterest.Interest:TTBIntAcctTxn_TXTTDS_Amount.TDS_Amount:", Item(Reply, "BODynXML"))
        Next
    End Sub

    <Fact>
    Public Sub CallFrmUIEvent_TakesAnEmptyPrdIDFromTheAccountAfterTheBranchAndTheOperationOfTheProduct()
        For i As Integer = 0 To 1
            ' PrdID and OprID are sent empty here, so the values checked below must come from the
            ' service.
            Dim Reply As String = Post(SignIn("MAKER1"), Services(i), "FnCallFrmUIEvent", "XMLString", Msg("MAKER1", "N", Acct(2, i)), "ctrlname", "TXTAcctID", "eventname", "TextChanged", "AllowOverride", "false")
            Assert.Equal("-1", Status(Reply))
            Assert.Equal("2001", Item(Reply, "PrdID"))
            Assert.Equal("ITDS", Item(Reply, "OprID"))
        Next
    End Sub

    <Fact>
    Public Sub SetToDB_StoresTheTransactionUnauthorisedAndAuditsTheCall()
        ' Counts only MAKER1's Confirm saves on this menu. Authorise posts as CHECKER1, so its
        ' calls never match.
        Const Audited As String = "SELECT COUNT(*) FROM FRW_tAuditTrail WHERE AuditType = 'Service' AND UsrId = 'MAKER1' AND MnuId = 'M_IAT' AND Action = 'N Confirm' AND UniqueId <> ''"
        Dim Audits As Long = Scalar(Audited)
        For i As Integer = 0 To 1
            Dim Reply As String = Store(SignIn("MAKER1"), Services(i), Acct(3, i))
            Assert.Equal("-1", Status(Reply))
            Assert.Contains("Record " & Acct(3, i) & " is saved and waits for authorisation.", Reply)
            ' No ORDER BY is needed because the account has a single row at this point.
            Assert.Equal("U", Scalar("SELECT RecStatus FROM INT_tInstLdgrHdr WHERE AcctID = @p0", Acct(3, i)))
            Assert.Equal("2001 ITDS 1500.25 MAKER1", Scalar("SELECT PrdID || ' ' || OprID || ' ' || TxnAmount || ' ' || MakerId FROM INT_tInstLdgrHdr WHERE AcctID = @p0", Acct(3, i)))
            Authorise(Services(i), Acct(3, i))
            ' The approval can leave several rows for the account, so the newest by HDU_PK_ID is
            ' read.
            Assert.Equal("A", Scalar("SELECT RecStatus FROM INT_tInstLdgrHdr WHERE AcctID = @p0 ORDER BY HDU_PK_ID DESC LIMIT 1", Acct(3, i)))
        Next
        ' One Confirm save per service adds exactly two audit rows.
        Assert.Equal(Audits + 2, Scalar(Audited))
    End Sub

    <Fact>
    Public Sub SetToDB_FailedSaveReturnsItsMessageAndStatus()
        For Each Svc As String In Services
            Dim Web As Browser = SignIn("MAKER1")
            Dim Before As Object = Scalar("SELECT COUNT(*) FROM INT_tInstLdgrHdr")
            ' Tag "NC" with an empty AcctID must fail validation before anything is written.
            Dim Reply As String = Post(Web, Svc, "FnSetToDB", "XMLString", Msg("MAKER1", "NC", "", "2001", "ITDS"), "AllowOverride", "false", "StrSendToAudit", "Confirm")
            Assert.Equal("0", Status(Reply))
            Assert.Contains("<MSG CODE=""OM006"">Enter AcctID.</MSG>", Reply)
            ' A failed save still returns the message's values, so DAcctID comes back unchanged.
            Assert.Equal("Interest payable", Item(Reply, "DAcctID"))
            Assert.Equal(Before, Scalar("SELECT COUNT(*) FROM INT_tInstLdgrHdr"))
        Next
    End Sub

    <Fact>
    Public Sub FetchFrmDB_LoadsThePendingTransactionWithItsOptionsGrid()
        For i As Integer = 0 To 1
            Store(SignIn("MAKER1"), Services(i), Acct(4, i))
            ' The checker fetches the maker's stored record with tag "U" and audit text
            ' "GetUnauthorised".
            Dim Reply As String = Post(SignIn("CHECKER1"), Services(i), "FnFetchFrmDB", "XMLString", Msg("CHECKER1", "U", Acct(4, i)), "AllowOverride", "false", "StrSendToAudit", "GetUnauthorised")
            Assert.Equal("-1", Status(Reply))
            Assert.Equal("ITDS", Item(Reply, "OprID"))
            Assert.Equal("1500.25", Item(Reply, "TxnAmount"))
            ' evModifiedBy goes out empty and comes back naming the maker who stored the record.
            Assert.Equal("MAKER1", Item(Reply, "evModifiedBy"))
            Assert.Equal("TTBIntAcctTxn_TXTInterest,TTBIntAcctTxn_TXTTDS_Amount", Item(Reply, "BOTotXML"))
        Next
    End Sub

    <Fact>
    Public Sub DeleteFrmDB_MarksTheTransactionForDeletionUntilTheCheckerApproves()
        For i As Integer = 0 To 1
            Store(SignIn("MAKER1"), Services(i), Acct(5, i))
            Authorise(Services(i), Acct(5, i))
            ' Deletion is requested only after approval, so it acts on an authorised record.
            Dim Reply As String = Post(SignIn("MAKER1"), Services(i), "FnDeleteFrmDB", "XMLString", Msg("MAKER1", "D", Acct(5, i)), "AllowOverride", "false", "StrSendToAudit", "Delete")
            Assert.Equal("-1", Status(Reply))
            Assert.Contains("Deletion of record " & Acct(5, i) & " waits for authorisation.", Reply)
            ' The newest row is pending ("U") with operation tag "D" until the checker acts.
            Assert.Equal("U D", Scalar("SELECT RecStatus || ' ' || OprtnTag FROM INT_tInstLdgrHdr WHERE AcctID = @p0 ORDER BY HDU_PK_ID DESC LIMIT 1", Acct(5, i)))
            Authorise(Services(i), Acct(5, i))
            ' Once the checker approves the deletion, no authorised or pending row remains for the
            ' account.
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM INT_tInstLdgrHdr WHERE AcctID = @p0 AND RecStatus IN ('A', 'U')", Acct(5, i)))
        Next
    End Sub

    <Fact>
    Public Sub SetlmntOptn_AddsTheSettlementOptionOfTheOperation()
        For Each Svc As String In Services
            ' AcctID "x" is never looked up here; only the product, operation and settlement id
            ' matter to this call.
            Dim Reply As String = Post(SignIn("MAKER1"), Svc, "FnSetlmntOptn", "XMLString", Msg("MAKER1", "N", "x", "2001", "ITDS"), "SetlmntID", "TRF")
            Assert.Equal("-1", Status(Reply))
            Assert.Equal("Transfer", Item(Reply, "SetlmntName"))
            Assert.Equal("2001", Item(Reply, "GLHeadID"))
            Assert.Equal("TR", Item(Reply, "VchType"))
        Next
    End Sub

    <Fact>
    Public Sub SetlmntOptn_UnknownOptionGivesTheVald014Message()
        For Each Svc As String In Services
            ' An unknown settlement id fails with status "0" and code Vald014.
            Dim Reply As String = Post(SignIn("MAKER1"), Svc, "FnSetlmntOptn", "XMLString", Msg("MAKER1", "N", "x", "2001", "ITDS"), "SetlmntID", "NOPE")
            Assert.Equal("0", Status(Reply))
            Assert.Contains("<MSG CODE=""Vald014"">The settlement option is not known.</MSG>", Reply)
            ' The failed lookup leaves SetlmntName empty.
            Assert.Equal("", Item(Reply, "SetlmntName"))
        Next
    End Sub
End Class
