' UserReg.aspx registers a board; Admin.aspx logs in, saves own settings, and shows the
' super admin's grid of boards.
Public Class AdminTests

    <Fact>
    Public Sub RegistersABoardAndRefusesATakenId()
        Dim Visitor As New Browser
        Visitor.Open("UserReg.aspx")
        ' The site URL is given without a scheme on purpose.
        Dim Page = Visitor.Submit("TxtAdminId=newboard", "TxtAdminPwd=pw", "TxtAdminPwd1=pw", "TxtSiteName=New Board",
            "TxtSiteUrl=newboard.example", "TxtSiteInfor=about", "TxtAdminEmail=new@localhost", "BtOk=申请")
        ' The success page shows the board's address inside center; it is decoded because the
        ' query's & arrives encoded.
        Dim Address = Regex.Match(Page, "<center>(http://[^<]+)</center>").Groups(1).Value
        Assert.Contains("New Board", Visitor.Open(WebUtility.HtmlDecode(Address)))
        Assert.Equal("HTTP://newboard.example", Browser.Sql("SELECT AdminSiteUrl FROM AdminInfor WHERE AdminId = 'newboard'"))

        Visitor.Open("UserReg.aspx")
        Page = Visitor.Submit("TxtAdminId=newboard", "TxtAdminPwd=pw", "TxtAdminPwd1=pw", "TxtSiteName=Other",
            "TxtSiteUrl=http://other.example", "TxtSiteInfor=about", "TxtAdminEmail=other@localhost", "BtOk=申请")
        ' A taken id is refused, and the count below shows no second row was added.
        Assert.Contains("<font color=red>你选择的管理Id已经有人注册了！</font>", Page)
        Assert.Equal("1", Browser.Sql("SELECT COUNT(*) FROM AdminInfor WHERE AdminId = 'newboard'"))

        Visitor.Open("UserReg.aspx")
        Page = Visitor.Submit("TxtAdminId=typo", "TxtAdminPwd=pw", "TxtAdminPwd1=wp", "TxtSiteName=Typo",
            "TxtSiteUrl=typo.example", "TxtSiteInfor=about", "TxtAdminEmail=typo@localhost", "BtOk=申请")
        ' Mismatched passwords are refused before any row is written.
        Assert.Contains("两次输入的密码不一致", Page)
        Assert.Equal("0", Browser.Sql("SELECT COUNT(*) FROM AdminInfor WHERE AdminId = 'typo'"))
    End Sub

    <Fact>
    Public Sub LogsInOnlyWithTheRightPassword()
        Browser.NewBoard("login")
        Dim Page = Browser.LogIn("login", "wrong").Page
        Assert.Contains("管理ID或者管理密码错误", Page)
        ' A failed login shows no settings form.
        Assert.DoesNotContain("TxtSiteName", Page)

        Dim Admin = Browser.LogIn("login", "pw")
        Assert.Contains("value=""Site login""", Admin.Page)
        Assert.Contains("管理</A>：[login]", Admin.Page)
    End Sub

    <Fact>
    Public Sub SavesOwnSettings()
        Browser.NewBoard("settings")
        Dim Admin = Browser.LogIn("settings", "pw")
        Admin.Submit("TxtSiteName=Renamed & co", "TxtSiteUrl=renamed.example", "TxtPageSize=0", "TPwd=secret", "TxtAdminPwd1=secret", "BtOk=修改")
        Assert.Equal("HTTP://renamed.example|10", Browser.Sql("SELECT AdminSiteUrl || '|' || AdminPageSize FROM AdminInfor WHERE AdminId = 'settings'"))
        ' The & in the name is HTML-encoded on the front page.
        Assert.Contains("Renamed &amp; co", New Browser().Open("index.aspx?Id=settings"))
        Assert.Contains("两次输入的密码不一致", Admin.Submit("TPwd=typo", "TxtAdminPwd1=otpy", "BtOk=修改"))
        ' Logging in with the new password proves it was saved and that the mistyped attempt
        ' changed nothing.
        Assert.Contains("value=""Renamed &amp; co""", Browser.LogIn("settings", "secret").Page)
    End Sub

    <Fact>
    Public Sub TheSuperAdminPagesAndDeletesTheBoards()
        Dim Boards = Browser.TwoPagesOfBoards()
        Dim Admin = Browser.LogIn("admin", "admin")
        Assert.Contains($">{Boards(0)}<", Admin.Page)
        ' Page two starts at Boards(10), the eleventh board, so the grid shows ten boards a page.
        Dim Second = Admin.PostBack("DgSuper", "2")
        Assert.Contains($">{Boards(10)}<", Second)
        Assert.DoesNotContain($">{Boards(0)}<", Second)

        Admin.Open("Admin.aspx")
        ' Edit is clicked first and then Delete on the same row.
        Admin.PostBack($">{Boards(0)}<", "编辑")
        Admin.PostBack($">{Boards(0)}<", "删除")
        Assert.Equal("0", Browser.Sql($"SELECT COUNT(*) FROM AdminInfor WHERE AdminId = '{Boards(0)}'"))
    End Sub
End Class
