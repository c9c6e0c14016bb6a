Option Strict Off
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web
Imports Npgsql

' Shared test helpers: settings from site.env, a tiny cookie-keeping browser, and a DB scalar.
Public Module Site
    Private _env As Dictionary(Of String, String)
    ' Rest of a tag up to its ">", skipping quoted values (ASP.NET leaves ">" unencoded in attributes).
    Public Const TagRest As String = "(?:[^>""']|""[^""]*""|'[^']*')*>"

    ' KEY=VALUE pairs of site.env, found by walking up from the test assembly.
    Public Function Env() As Dictionary(Of String, String)
        If _env IsNot Nothing Then Return _env
        Dim d As New Dictionary(Of String, String) From {{"PORT", "8085"}, {"PGPORT", "5432"}}
        Dim dir As DirectoryInfo = New FileInfo(GetType(Browser).Assembly.Location).Directory
        While dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(dir.FullName, "site.env"))
            dir = dir.Parent
        End While
        If dir IsNot Nothing Then
            For Each line As String In File.ReadAllLines(Path.Combine(dir.FullName, "site.env"))
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 AndAlso Not line.TrimStart().StartsWith("#") Then d(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
            Next
        End If
        _env = d
        Return d
    End Function

    Public Function BaseUrl() As String
        Return "http://127.0.0.1:" & Env()("PORT") & "/"
    End Function

    Public Function ConnStr() As String
        Return "Host=127.0.0.1;Port=" & Env()("PGPORT") & ";Database=welnono;Username=welnono;Password=welnono"
    End Function

    ' First column of the first row (Nothing if none); args become @p0, @p1, ...
    Public Function Scalar(sql As String, ParamArray args() As Object) As Object
        Using cn As New NpgsqlConnection(ConnStr())
            cn.Open()
            Using cmd As New NpgsqlCommand(sql, cn)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, If(args(i), DBNull.Value))
                Next
                Dim r As Object = cmd.ExecuteScalar()
                Return If(TypeOf r Is DBNull, Nothing, r)
            End Using
        End Using
    End Function

    ' Value of attribute a in a tag's text (either quote style), html-decoded; Nothing if absent.
    Public Function Attr(tag As String, a As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & a & "\s*=\s*(?:""([^""]*)""|'([^']*)')", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Return HttpUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value)
    End Function

    ' Value of the input whose id is id.
    Public Function Field(html As String, id As String) As String
        For Each m As Match In Regex.Matches(html, "<input\b" & TagRest, RegexOptions.IgnoreCase)
            If Attr(m.Value, "id") = id Then Return If(Attr(m.Value, "value"), "")
        Next
        Return Nothing
    End Function
End Module

Public Class Browser
    Public ReadOnly Cookies As New CookieContainer()
    Public ReadOnly Client As HttpClient
    ' Path and query of the last page answered, after redirects.
    Public LastUrl As String

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = True})
        Client.BaseAddress = New Uri(BaseUrl())
    End Sub

    Public Function GetPage(path As String) As String
        Return Body(Client.GetAsync(path.TrimStart("/"c)).GetAwaiter().GetResult())
    End Function

    ' Response text; a non-2xx status throws with the page (e.g. the ASP.NET error page) in the message.
    Private Function Body(r As HttpResponseMessage) As String
        Dim s As String = r.Content.ReadAsStringAsync().GetAwaiter().GetResult()
        LastUrl = r.RequestMessage.RequestUri.PathAndQuery.TrimStart("/"c)
        If Not r.IsSuccessStatusCode Then Throw New HttpRequestException(CInt(r.StatusCode) & " " & r.RequestMessage.RequestUri.ToString() & vbLf & s)
        Return s
    End Function

    ' Posts the page's form back as __doPostBack(eventTarget,'') would: enabled hidden/text/checked inputs, textareas and
    ' selected options as rendered, overridden by fields (keyed by name, e.g. "ctl00$Main$txtName").
    Public Function PostBack(html As String, path As String, fields As Dictionary(Of String, String), Optional eventTarget As String = "") As String
        Dim f As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(html, "<input\b" & TagRest, RegexOptions.IgnoreCase)
            Dim t As String = If(Attr(m.Value, "type"), "text").ToLower()
            Dim n As String = Attr(m.Value, "name")
            If n Is Nothing OrElse Regex.IsMatch(m.Value, "\sdisabled\b", RegexOptions.IgnoreCase) Then Continue For
            If t = "hidden" OrElse t = "text" OrElse t = "password" OrElse
               ((t = "checkbox" OrElse t = "radio") AndAlso Regex.IsMatch(m.Value, "\schecked\b", RegexOptions.IgnoreCase)) Then
                f(n) = If(Attr(m.Value, "value"), If(t = "checkbox" OrElse t = "radio", "on", ""))
            End If
        Next
        For Each m As Match In Regex.Matches(html, "(<textarea\b" & TagRest & ")\r?\n?(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim n As String = Attr(m.Groups(1).Value, "name")
            If n IsNot Nothing Then f(n) = HttpUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each m As Match In Regex.Matches(html, "(<select\b" & TagRest & ")(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim n As String = Attr(m.Groups(1).Value, "name")
            Dim o As Match = Regex.Match(m.Groups(2).Value, "<option\b[^>]*\sselected\b" & TagRest, RegexOptions.IgnoreCase)
            If Not o.Success Then o = Regex.Match(m.Groups(2).Value, "<option\b" & TagRest, RegexOptions.IgnoreCase)
            If n IsNot Nothing AndAlso o.Success Then f(n) = If(Attr(o.Value, "value"), "")
        Next
        For Each kv As KeyValuePair(Of String, String) In fields
            If Regex.IsMatch(html, "<(input|textarea|select)(?=[^>]*\sname=""" & Regex.Escape(kv.Key) & """)[^>]*\sdisabled", RegexOptions.IgnoreCase) Then Throw New InvalidOperationException(kv.Key & " is disabled: a browser cannot post it")
            f(kv.Key) = kv.Value
        Next
        f("__EVENTTARGET") = eventTarget
        f("__EVENTARGUMENT") = ""
        ' Not FormUrlEncodedContent: on Mono it throws "Uri string is too long" for a ViewState over 64K chars.
        Dim data As String = String.Join("&", f.Select(Function(kv) HttpUtility.UrlEncode(kv.Key) & "=" & HttpUtility.UrlEncode(kv.Value)))
        Dim c As New StringContent(data, Text.Encoding.UTF8, "application/x-www-form-urlencoded")
        Return Body(Client.PostAsync(path.TrimStart("/"c), c).GetAwaiter().GetResult())
    End Function
End Class

' The site as a signed-in user uses it: a register page and its toolbar.
Public Class Register
    Public ReadOnly Web As New Browser()
    Public Html As String
    Public Path As String

    ' Signs in and opens the register whose home menu link starts with page.
    Public Sub New(user As String, password As String, page As String)
        Html = Web.GetPage("UI_login.aspx")
        Html = Web.PostBack(Html, "UI_login.aspx", New Dictionary(Of String, String) From {{"TXTUsrId", user}, {"TXTPassword", password}, {"BtnLogin", "Sign in"}})
        Dim m As Match = Regex.Match(Html, "href=""/(" & page & "\?[^""]*)""")
        If Not m.Success Then Throw New Exception("no menu link to " & page & vbLf & Html)
        Path = HttpUtility.HtmlDecode(m.Groups(1).Value)
        Html = Web.GetPage(Path)
    End Sub

    ' Clicks toolbar button letter after filling fields (ids), as TTScript.js posts it.
    Public Function Tool(letter As String, Optional fields As Dictionary(Of String, String) = Nothing) As String
        Dim f As New Dictionary(Of String, String)(If(fields, New Dictionary(Of String, String)))
        f("ToolTxt") = letter
        Return Post("btnToolHidden", f)
    End Function

    ' Posts the page back through button (its __doPostBack) and follows to where it leads.
    Public Function Post(button As String, fields As Dictionary(Of String, String)) As String
        Html = Web.PostBack(Html, Path, fields, button)
        Path = Web.LastUrl
        Return Html
    End Function

    ' The text of the message box the page opens (FnDispMsg's first argument), or "".
    Public Function Message() As String
        Dim m As Match = Regex.Match(Html, "FnDispMsg\('((?:[^'\\]|\\.)*)'")
        Return If(m.Success, Regex.Unescape(m.Groups(1).Value), "")
    End Function
End Class
