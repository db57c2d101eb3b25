' AdminMain.aspx, the admin main page, after a login through Admin.aspx.
Public Class AdminMainTests

    <Fact>
    Public Sub SendsEachActWhereItBelongs()
        Dim Stranger As New Browser
        ' A browser that has not logged in is sent to Admin.aspx whatever act it asks for; Browser
        ' follows redirects, so Address shows where it ended.
        Stranger.Open("AdminMain.aspx?act=Modify")
        Assert.Equal("/Admin.aspx", Stranger.Address.AbsolutePath)

        Browser.NewBoard("menu")
        Dim Admin = Browser.LogIn("menu", "pw")
        ' NewBoard names the site "Site " plus the id, and act=Admin ends on a page addressed with
        ' the admin's own id as ?id=.
        Assert.Contains("Site menu", Admin.Open("AdminMain.aspx?act=Admin"))
        Assert.Equal("?id=menu", Admin.Address.Query)
        ' With no act, the page only prompts for a choice from the menu.
        Assert.Contains("请在左边的菜单里选择相应的操作", Admin.Open("AdminMain.aspx"))
    End Sub

    <Fact>
    Public Sub ModifySavesOwnSettings()
        Browser.NewBoard("modify")
        Dim Admin = Browser.LogIn("modify", "pw")
        Assert.Contains("value=""Site modify""", Admin.Open("AdminMain.aspx?act=Modify"))
        ' Submit re-posts the settings form with every current value and changes only the site
        ' name; a fresh Browser then confirms that visitors see it.
        Assert.Contains("成功修改", Admin.Submit("TxtSiteName=Modified", "BtOk=修改"))
        Assert.Contains("Modified", New Browser().Open("index.aspx?Id=modify"))
        ' Reopened so that Page holds the settings form again, since Submit posts the last page's
        ' form.
        Admin.Open("AdminMain.aspx?act=Modify")
        Assert.Contains("请填写每页条数", Admin.Submit("TxtPageSize=", "BtOk=修改"))
    End Sub

    <Fact>
    Public Sub StyleSavesTheTemplates()
        Browser.NewBoard("style")
        Dim Admin = Browser.LogIn("style", "pw")
        ' Takes the TxtTopHtml textarea's text, still HTML-encoded; the default template carries
        ' $AdminSiteName$, and the front page later shows "Site style" where it stood.
        Dim Top = Regex.Match(Admin.Open("AdminMain.aspx?act=Style"), "name=""TxtTopHtml""[^>]*>\n?([^<]*)<").Groups(1).Value
        Assert.Contains("$AdminSiteName$", Top)
        ' Decoding and appending the old text keeps the rest of the template after the added
        ' paragraph.
        Admin.Submit("TxtTopHtml=<p>Styled</p>" & WebUtility.HtmlDecode(Top), "BtStyle=修改")
        Assert.Matches("<p>Styled</p>\s*<h2>.*Site style", New Browser().Open("index.aspx?Id=style"))
        ' Another board's front page is untouched, so the templates belong to each board.
        Assert.DoesNotContain("Styled", New Browser().Open("index.aspx"))
    End Sub

    <Fact>
    Public Sub SiteGridIsTheSuperAdminsToUpdateDeleteAndPage()
        Browser.NewBoard("site")
        ' An ordinary board admin is refused the Site grid.
        Assert.Contains("没有权利", Browser.LogIn("site", "pw").Open("AdminMain.aspx?act=Site"))
        Dim Boards = Browser.TwoPagesOfBoards()
        ' A post is planted on the second board so that deleting the board can be shown to remove
        ' its posts as well.
        Browser.Sql($"INSERT INTO TxtInfor (TxtBoardId, TxtContent) SELECT AdminBoardId, 'doomed' FROM AdminInfor WHERE AdminId = '{Boards(1)}'")

        Dim Admin = Browser.LogIn("admin", "admin")
        Admin.Open("AdminMain.aspx?act=Site")
        Admin.PostBack($">{Boards(0)}<", "编辑")
        ' The edit row's text boxes have generated names, so the name is read from the box whose
        ' value is the board's site name.
        Dim NameBox = Regex.Match(Admin.Page, $"value=""Site {Boards(0)}"" name=""([^""]+)""").Groups(1).Value
        Assert.Contains("成功修改", Admin.PostBack($">{Boards(0)}<", "更新", NameBox & "=Renamed"))
        Assert.Equal("Renamed", Browser.Sql($"SELECT AdminSiteName FROM AdminInfor WHERE AdminId = '{Boards(0)}'"))

        Admin.Open("AdminMain.aspx?act=Site")
        Assert.DoesNotContain($">{Boards(1)}<", Admin.PostBack($">{Boards(1)}<", "删除"))
        Assert.Equal("0", Browser.Sql($"SELECT COUNT(*) FROM AdminInfor WHERE AdminId = '{Boards(1)}'"))
        Assert.Equal("0", Browser.Sql("SELECT COUNT(*) FROM TxtInfor WHERE TxtContent = 'doomed'"))
        ' With ten rows a page and Boards(1) gone, page one holds Boards(0) and Boards(2) to
        ' Boards(10), so Boards(11) opens page two.
        Assert.Contains($">{Boards(11)}<", Admin.PostBack("DgSuper", "2"))
    End Sub

    <Fact>
    Public Sub MailGoesToOneAddressOrEveryBoardAdminOrWriter()
        Browser.NewBoard("mailto")
        ' A board admin may not send mail either.
        Assert.Contains("没有权利", Browser.LogIn("mailto", "pw").Open("AdminMain.aspx?act=Mail"))

        Dim Admin = Browser.LogIn("admin", "admin")
        Admin.Open("AdminMain.aspx?act=Mail")
        ' An image button's click posts as name.x and name.y, so these two fields trigger the
        ' send.
        Admin.Submit("ToMail=one@localhost", "Subject=For one", "Content=Hello one", "Imagebutton1.x=1", "Imagebutton1.y=1")
        ' With ToMail empty and MailClass=Siter, the mail goes to each board's admin address,
        ' including the mailto@localhost that NewBoard gave this board.
        Admin.Submit("ToMail=", "MailClass=Siter", "BodyFormat=Text", "Subject=For every board", "Content=Hello all", "Imagebutton1.x=1", "Imagebutton1.y=1")
        ' One post has no address and one has; only the second can be a writer recipient.
        Browser.Sql("INSERT INTO TxtInfor (TxtBoardId, TxtContent) VALUES (1, 'no address'); INSERT INTO TxtInfor (TxtBoardId, TxtContent, TxtUserEmail) VALUES (1, 'an address', 'writer@localhost')")
        Admin.Submit("ToMail=", "MailClass=Writer", "BodyFormat=Text", "Subject=For every writer", "Content=Hello writers", "Imagebutton1.x=1", "Imagebutton1.y=1")
        Dim Received = IO.File.ReadAllText(Environment.GetEnvironmentVariable("WELNEFEN_MAIL"))
        ' The received file logs each message as b'...' lines, so each pattern pairs a recipient's
        ' address with its Subject line.
        Assert.Matches("<one@localhost>'\s+b'Subject: For one'", Received)
        Assert.Matches("<mailto@localhost>'\s+b'Subject: For every board'\s+b'Content-Type: text/plain", Received)
        Assert.Matches("<writer@localhost>'\s+b'Subject: For every writer'", Received)
    End Sub
End Class
