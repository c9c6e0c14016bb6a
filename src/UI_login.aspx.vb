Imports TTDataAccess.FRW.TTDataAccess
Imports WELNONOFRW.FRW.TTDeveloper

''' <summary>
''' Sign-in: checks the user id and password against SAM_tUser and sets, as strings, every
''' session value the pages read; then opens the home menu.
''' </summary>
Public Class UI_login
    Inherits System.Web.UI.Page

    Protected WithEvents TXTUsrId As TextBox
    Protected WithEvents TXTPassword As TextBox
    Protected WithEvents BtnLogin As Button
    Protected WithEvents LBLMsg As Label
    ''' <summary>
    ''' Reads the L001 and L002 messages shown in LBLMsg.
    ''' </summary>
    Dim objTdll As New StrManip

    ''' <summary>Opening the sign-in page, where every Sign out leads, ends the session.</summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then Session.Abandon()
    End Sub

    Private Sub BtnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLogin.Click
        Try
            Dim dtUsr As DataTable
            ' Values from an earlier sign-in are dropped before the check, so a failed attempt
            ' leaves no user in session.
            Session.Clear()
            If Trim(TXTUsrId.Text) = "" Then
                LBLMsg.Text = objTdll.FNReadResource("L001", Nothing, "MSG")
                Exit Sub
            End If
            ' The user id is trimmed and upper-cased, the password passed as typed. Because of the
            ' bank cross join, an empty bank table yields no row and shows the same L002 message.
            dtUsr = DAComCon.FnGetTable("SELECT U.UsrId, U.JobRole, U.LangId, B.BrId, B.BrName, B.BrCyId, B.BrDefLangId, B.BusnsDt, K.BnkName, K.CmpName, K.PrdDesc FROM SAM_tUser U JOIN SAM_tBranch B ON B.BrId = U.BrId CROSS JOIN SAM_tBank K WHERE U.UsrId = @p0 AND U.Password = @p1", Trim(TXTUsrId.Text).ToUpper, TXTPassword.Text)
            If dtUsr.Rows.Count = 0 Then
                LBLMsg.Text = objTdll.FNReadResource("L002", Nothing, "MSG")
                Exit Sub
            End If
            Dim drUsr As DataRow = dtUsr.Rows(0)
            ' Entries come in pairs of session key then column. With 22 entries the loop visits 0,
            ' 2, … 20, so index 0 stores column UsrId under evUsrId.
            Dim StrNames() As String = {"evUsrId", "UsrId", "evJobRole", "JobRole", "evUsrBrwLang", "LangId", "evBrId", "BrId", "evBrName", "BrName", "evBrCyId", "BrCyId", "evBrDefLangId", "BrDefLangId", "evBusnsDt", "BusnsDt", "evBnkName", "BnkName", "evCmpName", "CmpName", "evPrdDesc", "PrdDesc"}
            For IntIdx As Integer = 0 To StrNames.Length - 1 Step 2
                Session(StrNames(IntIdx)) = drUsr(StrNames(IntIdx + 1)) & ""
            Next
            Session("UNQID") = Session.SessionID
            ' The date uses the application's date format. evDateTime joins date and time with two
            ' spaces.
            Session("evLogDt") = Format(Now.Date, Global_asax.DateFormat)
            Session("evLogTime") = Now.TimeOfDay.ToString
            Session("evDateTime") = Session("evLogDt") & "  " & Session("evLogTime")
            ' Redirect with False lets the request finish without an abort exception reaching the
            ' catch below.
            Response.Redirect("/UI_Home.aspx", False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Errors stay on the sign-in page, and no language is passed because none is known
            ' yet.
            LBLMsg.Text = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, Nothing, ex)
        End Try
    End Sub
End Class
