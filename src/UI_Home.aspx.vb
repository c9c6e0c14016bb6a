Imports TTDataAccess.FRW.TTDataAccess

''' <summary>The home menu: the screens of the level 0 menu that the user's job role may open, each to start idle.</summary>
Public Class UI_Home
    Inherits System.Web.UI.Page

    Protected WithEvents LBLCmpName As Label
    Protected WithEvents LBLUser As Label
    Protected WithEvents LITMenu As Literal
    Protected WithEvents BtnLogout As Button

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing session value compares equal to "" here, so a request without a sign-in is
            ' sent back to the login page. Redirect with False does not end the request, so Exit
            ' Sub is what stops the rest of the load.
            If Session("evUsrId") = "" Then
                Response.Redirect("/UI_login.aspx", False)
                Exit Sub
            End If
            LBLCmpName.Text = Session("evCmpName")
            ' The header line reads as user id, the job role in brackets, then branch name and
            ' business date, each taken as stored at sign-in.
            LBLUser.Text = Session("evUsrId") & "[" & Session("evJobRole") & "] " & Session("evBrName") & " " & Session("evBusnsDt")
            Dim SbMenu As New StringBuilder("<ul>")
            ' Only children of the first root menu appear, and only if they have a rights row for
            ' the session's job role. Rows of type C are skipped.
            For Each drMnu As DataRow In DAComCon.FnGetTable("SELECT M.MId, M.ScrId, M.MenuPath, M.link, M.Caption, R.AccessRights FROM SAM_tMenu M JOIN SAM_tMenuRights R ON R.MId = M.MId AND R.JobRole = @p0 WHERE M.ParentMId = (SELECT MId FROM SAM_tMenu WHERE ParentMId IS NULL LIMIT 1) AND M.MnuType <> 'C' ORDER BY M.SortNo", Session("evJobRole")).Rows
                ' The session key is the screen id followed by EntColl, the same key form the
                ' screens clear on exit.
                Session.Remove(drMnu("ScrId") & "EntColl")
                ' Only MenuPath is URL-encoded as a query value; the whole href is then
                ' attribute-encoded and the caption HTML-encoded.
                SbMenu.Append("<li><a href=""" & HttpUtility.HtmlAttributeEncode(drMnu("link") & "?ACR=" & drMnu("AccessRights") & "&MID=" & drMnu("MId") & "&SCR=" & drMnu("ScrId") & "&MPT=" & HttpUtility.UrlEncode(drMnu("MenuPath"))) & """>" & HttpUtility.HtmlEncode(drMnu("Caption")) & "</a></li>")
            Next
            LITMenu.Text = SbMenu.Append("</ul>").ToString
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' The error page's message uses the browser language stored at sign-in.
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, Session("evUsrBrwLang"), ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLogout.Click
        Session.Abandon()
        ' The login page abandons the session again on its first load.
        Response.Redirect("/UI_login.aspx", False)
    End Sub
End Class
