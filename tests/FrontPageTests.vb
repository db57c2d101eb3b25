' index.aspx shows a board.
Public Class FrontPageTests

    <Fact>
    Public Sub ShowsPostsNewestFirstWithRepliesPagesAndSearch()
        ' A page size of 2 spreads three top-level posts over two pages.
        Dim Board = Browser.NewBoard("front", PageSize:=2)
        ' The reply's TxtParentId is the TxtId of "second", and it has no subject.
        Browser.Sql($"INSERT INTO TxtInfor (TxtBoardId, TxtParentId, TxtSubject, TxtContent, TxtDate) VALUES
            ({Board}, 0, 'first', 'apple pie', 'd1'), ({Board}, 0, 'second', 'banana', 'd2'), ({Board}, 0, 'third', 'cherry', 'd3');
            INSERT INTO TxtInfor (TxtBoardId, TxtParentId, TxtContent, TxtDate) SELECT {Board}, TxtId, 'a reply', 'd4' FROM TxtInfor WHERE TxtSubject = 'second' AND TxtBoardId = {Board}")
        Dim Visitor As New Browser
        Dim Page = Visitor.Open("index.aspx?Id=front")
        ' Page one shows third, then second followed by its reply, while first moves to page two.
        Assert.Matches("(?s)<b>third</b>.*<b>second</b><br>banana.*a reply", Page)
        Assert.DoesNotContain("<b>first</b>", Page)
        Assert.Contains("index.aspx?id=front&page=2", Page)
        Assert.Contains("<b>first</b>", Visitor.Open("index.aspx?Id=front&page=2"))

        Visitor.Open("index.aspx?Id=front")
        ' TxtKey is the search word and TxtCon the column searched; "pie" matches only the first
        ' post's content.
        Page = Visitor.Submit("TxtKey=pie", "TxtCon=TxtContent")
        Assert.Contains("<b>first</b>", Page)
        Assert.DoesNotContain("<b>third</b>", Page)
    End Sub

    <Fact>
    Public Sub HidesAHiddenPostFromAStranger()
        Dim Board = Browser.NewBoard("hidden")
        ' TxtType 1 is the flag that TxtEdit's hide box writes.
        Browser.Sql($"INSERT INTO TxtInfor (TxtBoardId, TxtType, TxtSubject, TxtContent, TxtDate) VALUES ({Board}, 1, 'secret', 'for the moderator', 'd1')")
        Dim Page = New Browser().Open("index.aspx?Id=hidden")
        Assert.Contains("此帖只有版主可以看到", Page)
        Assert.DoesNotContain("for the moderator", Page)
    End Sub

    <Fact>
    Public Sub SendsAnUnknownBoardToTheFrontPage()
        Dim Visitor As New Browser
        ' An unknown board id ends on index.aspx with no board, showing the site's own front page.
        Dim Page = Visitor.Open("index.aspx?Id=nobody")
        Assert.Equal("/index.aspx", Visitor.Address.AbsolutePath)
        Assert.Contains("WELNEFEN", Page)
    End Sub
End Class
