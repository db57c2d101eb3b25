' Drives the served site over HTTP as a browser does: it keeps cookies, follows redirects, and a form post
' sends back the page's hidden fields, text boxes, text areas and checked choices. test.sh sets WELNEFEN_URL
' (the served copy), WELNEFEN_DB (its database file) and WELNEFEN_MAIL (what its SMTP server received).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Browser
    Public Shared ReadOnly Root As New Uri(Environment.GetEnvironmentVariable("WELNEFEN_URL"))
    Public ReadOnly Cookies As New CookieContainer
    Private ReadOnly Client As HttpClient
    Public Page As String
    Public Address As Uri

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies}) With {.BaseAddress = Root}
    End Sub

    Public Function Open(Path As String) As String
        Return Send(New HttpRequestMessage(HttpMethod.Get, Path))
    End Function

    ' Posts the last page's form with the given "name=value" fields set on top of what it holds.
    Public Function Submit(ParamArray Fields() As String) As String
        Dim Values As New Dictionary(Of String, String)
        For Each Tag As Match In Regex.Matches(Page, "<input [^>]*>")
            Dim Name = Attr(Tag.Value, "name"), Kind = Attr(Tag.Value, "type")
            If Name <> "" AndAlso (Kind = "hidden" OrElse Kind = "text" OrElse Tag.Value.Contains("checked")) Then Values(Name) = Attr(Tag.Value, "value")
        Next
        For Each Area As Match In Regex.Matches(Page, "<textarea [^>]*name=""([^""]+)""[^>]*>([^<]*)</textarea>")
            Values(Area.Groups(1).Value) = WebUtility.HtmlDecode(Area.Groups(2).Value.TrimStart(ChrW(10)))
        Next
        For Each Field In Fields
            Values(Field.Split("="c)(0)) = Field.Substring(Field.IndexOf("="c) + 1)
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, Address) With {.Content = New FormUrlEncodedContent(Values)})
    End Function

    ' Posts back as a click on the first link named Text after the first place that shows After,
    ' with the given fields set as in Submit.
    Public Function PostBack(After As String, Text As String, ParamArray Fields() As String) As String
        Dim Link = Regex.Match(WebUtility.HtmlDecode(Page.Substring(Page.IndexOf(After))), "__doPostBack\('([^']*)','([^']*)'\)""[^>]*>" & Text & "<")
        Assert.True(Link.Success, Text & " after " & After)
        Return Submit(Fields.Append("__EVENTTARGET=" & Link.Groups(1).Value).Append("__EVENTARGUMENT=" & Link.Groups(2).Value).ToArray())
    End Function

    ' A browser logged in through Admin.aspx.
    Public Shared Function LogIn(AdminId As String, Password As String) As Browser
        Dim Admin As New Browser
        Admin.Open("Admin.aspx")
        Admin.Submit("TxtAdminId=" & AdminId, "TxtAdminPwd=" & Password, "BtLoginOk=登陆")
        Return Admin
    End Function

    Private Function Send(Request As HttpRequestMessage) As String
        Dim Response = Client.Send(Request)
        Address = Response.RequestMessage.RequestUri
        Page = Response.Content.ReadAsStringAsync().Result
        Assert.True(Response.IsSuccessStatusCode, Page)
        Return Page
    End Function

    Private Shared Function Attr(Tag As String, Name As String) As String
        Dim Found = Regex.Match(Tag, " " & Name & "=""([^""]*)""")
        Return WebUtility.HtmlDecode(Found.Groups(1).Value)
    End Function

    ' Runs SQL on the served copy's database with Debian's sqlite3 and gives back what it prints.
    Public Shared Function Sql(Text As String) As String
        Dim Run = Process.Start(New ProcessStartInfo("sqlite3", {Environment.GetEnvironmentVariable("WELNEFEN_DB"), Text}) With {.RedirectStandardOutput = True})
        Dim Output = Run.StandardOutput.ReadToEnd()
        Run.WaitForExit()
        Return Output.Trim()
    End Function

    ' A new board straight in the database, as registration leaves it with the schema's default templates; gives
    ' its AdminBoardId.
    Public Shared Function NewBoard(AdminId As String, Optional PageSize As Integer = 10) As String
        Return Sql($"INSERT INTO AdminInfor (AdminId, AdminPwd, AdminSiteName, AdminSiteUrl, AdminEmail, AdminSiteInfor, AdminPageSize, AdminSiteDate) VALUES ('{AdminId}', 'pw', 'Site {AdminId}', 'http://{AdminId}.example', '{AdminId}@localhost', 'About {AdminId}', {PageSize}, '2026-12-16'); SELECT last_insert_rowid();")
    End Function

    ' Makes sure the super admin's grid has a second page (more than ten boards besides the site's own,
    ' at least twelve); gives their ids in the grid's order.
    Public Shared Function TwoPagesOfBoards() As String()
        For Board = 1 To 12
            NewBoard("grid" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Next
        Return Sql("SELECT AdminId FROM AdminInfor WHERE AdminType = 0").Split(ChrW(10))
    End Function
End Class
