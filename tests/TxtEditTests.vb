' TxtEdit.aspx writes, replies to, modifies and deletes the posts that index.aspx links to it.
Public Class TxtEditTests

    ' Writes a post on the board as the given visitor would: from the board's front page, through the link.
    Private Shared Function Write(Visitor As Browser, Board As String, Query As String, ParamArray Fields() As String) As String
        ' The board's front page is opened first so that GoBack finds the address it stores and
        ' returns there after the post.
        Visitor.Open("index.aspx?Id=" & Board)
        ' BdId is looked up from the board's AdminId.
        Visitor.Open($"TxtEdit.aspx?BdId={Browser.Sql($"SELECT AdminBoardId FROM AdminInfor WHERE AdminId = '{Board}'")}{Query}")
        Return Visitor.Submit(Fields.Append("BtOk=提交").ToArray())
    End Function

    <Fact>
    Public Sub WritesRepliesModifiesAndDeletesAPost()
        Browser.NewBoard("edit")
        Dim Writer As New Browser, Stranger As New Browser
        Dim Page = Write(Writer, "edit", "", "TxtWriter=Ann", "TxtSubject=Greeting", "TxtContent=Hello board", "LstFace=img/face2.gif")
        Assert.Equal("/index.aspx", Writer.Address.AbsolutePath)
        ' The writer lands back on the board and sees the Modify link, because his UserName cookie
        ' matches the post's date.
        Assert.Matches("(?s)img/face2.gif.*Ann.*<b>Greeting</b><br>Hello board.*act=Modify", Page)
        Dim Post = Browser.Sql("SELECT TxtId FROM TxtInfor WHERE TxtSubject = 'Greeting'")
        ' A stranger's browser has no such cookie, so it gets no Modify link.
        Assert.DoesNotContain("act=Modify", Stranger.Open("index.aspx?Id=edit"))

        ' The reply is written by the stranger through act=ReTo and shows after the original.
        Assert.Matches("(?s)Hello board.*a reply", Write(Stranger, "edit", "&act=ReTo&TxtId=" & Post, "TxtWriter=Bo", "TxtContent=a reply"))
        Assert.Contains("value=""Greeting""", Writer.Open("TxtEdit.aspx?act=Modify&TxtId=" & Post))
        ' The form comes back filled, so only the content changes.
        Assert.Contains("Changed words", Writer.Submit("TxtContent=Changed words", "BtOk=提交"))

        Page = Writer.Open("TxtEdit.aspx?act=Del&TxtId=" & Post)
        Assert.DoesNotContain("Changed words", Page)
        Assert.DoesNotContain("a reply", Page)
        ' Both the post and its reply are gone, matched by TxtId or TxtParentId.
        Assert.Equal("0", Browser.Sql($"SELECT COUNT(*) FROM TxtInfor WHERE TxtId = {Post} OR TxtParentId = {Post}"))
    End Sub

    <Fact>
    Public Sub AHiddenPostIsSeenByItsWriterAndTheBoardsAdminOnly()
        Browser.NewBoard("secret")
        Dim Writer As New Browser
        ' ChkHide=on posts the hide box as checked.
        Assert.Contains("for the moderator", Write(Writer, "secret", "", "TxtWriter=Cy", "TxtContent=for the moderator", "ChkHide=on"))
        Dim Admin = Browser.LogIn("secret", "pw")
        Assert.Contains("for the moderator", Admin.Open("index.aspx?Id=secret"))
        ' The board's admin sees the hidden post, while a new visitor does not.
        Assert.DoesNotContain("for the moderator", New Browser().Open("index.aspx?Id=secret"))
    End Sub

    <Fact>
    Public Sub AStrangerMayNotModifyOrDelete()
        Browser.NewBoard("guarded")
        Write(New Browser, "guarded", "", "TxtWriter=Di", "TxtContent=keep me")
        Dim Post = Browser.Sql("SELECT TxtId FROM TxtInfor WHERE TxtContent = 'keep me'")
        Dim Stranger As New Browser
        ' For a refused Modify the panel is hidden, so no content box is rendered.
        Assert.DoesNotContain("TxtContent", Stranger.Open("TxtEdit.aspx?act=Modify&TxtId=" & Post))
        Assert.Contains("只有发帖人和版主可以修改或删除此帖", Stranger.Open("TxtEdit.aspx?act=Del&TxtId=" & Post))
        ' The refused delete left the post in place.
        Assert.Equal("1", Browser.Sql($"SELECT COUNT(*) FROM TxtInfor WHERE TxtId = {Post}"))
    End Sub
End Class
