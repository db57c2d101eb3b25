''' <summary>
''' 发帖、回复、修改和删除帖子：TxtEdit.aspx?BdId=版号[&act=ReTo|Modify|Del&TxtId=帖号]
''' </summary>
Public Class TxtEdit
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Each of these controls sits inside PnEdit, so hiding the panel for a refused visitor takes
    ''' the whole form, BtOk included, off the page.
    ''' </summary>
    Protected WithEvents PnEdit As System.Web.UI.WebControls.Panel
    Protected WithEvents TxtWriter As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUserEmail As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUserQQ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUserHomePage As System.Web.UI.WebControls.TextBox
    Protected WithEvents LstFace As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents TxtSubject As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtContent As System.Web.UI.WebControls.TextBox
    Protected WithEvents ChkHide As System.Web.UI.WebControls.CheckBox
    Protected WithEvents BtOk As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Act and TxtId are set by Page_Load on every request, postbacks included; ASP.NET runs
    ''' Page_Load before BtOk_Click, so the click handler can rely on them.
    ''' </summary>
    Dim MidForm As New WebForm1
    Dim SqlTxt, Act As String
    Dim TxtId As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Act = Request.QueryString("act")
        ' Val gives 0 for a missing or non-numeric TxtId, which matches no post, so the permission
        ' read finds no row.
        TxtId = Val(Request.QueryString("TxtId"))
        ' Any other act, including none or ReTo, skips the check and leaves the form shown for a
        ' new post or a reply.
        If Act <> "Modify" And Act <> "Del" Then Exit Sub
        '只有发帖人（UserName 记着他的帖子时间）和本版管理员（Session 里的 UserType）可以修改、删除，与首页显示链接的条件相同
        SqlTxt = "Select * From TxtInfor Inner Join AdminInfor On TxtBoardId = AdminBoardId Where TxtId = ?"
        ' The join puts the post's TxtDate and its board's AdminId in one row, so a single read
        ' serves both ownership tests.
        Dim Cmd As OleDb.OleDbCommand = MidForm.AddCmd(SqlTxt)
        Cmd.Parameters.AddWithValue("?", TxtId)
        Dim Dr As OleDb.OleDbDataReader = Cmd.ExecuteReader
        ' No row means no such post, so Allowed stays False and the refusal is shown.
        Dim Allowed As Boolean = Dr.Read()
        ' The UserName cookie holds the date string of the last post this browser wrote, since
        ' BtOk_Click overwrites it on each new post or reply, so a writer passes only for his most
        ' recent post.
        If Allowed Then Allowed = CookieIs("UserName", Dr("TxtDate")) Or Session("UserType") = Dr("AdminId")
        ' Filling only on the first request keeps a postback's typed values from being replaced by
        ' the stored ones before BtOk_Click reads them.
        If Allowed And Act = "Modify" And Not IsPostBack Then
            TxtWriter.Text = Dr("TxtWriter")
            TxtUserEmail.Text = Dr("TxtUserEmail")
            TxtUserQQ.Text = Dr("TxtUserQQ")
            TxtUserHomePage.Text = Dr("TxtUserHomePage")
            LstFace.SelectedValue = Dr("TxtUserFace")
            TxtSubject.Text = Dr("TxtSubject")
            TxtContent.Text = Dr("TxtContent")
            ChkHide.Checked = (Dr("TxtType") = 1)
        End If
        ' The reader must be closed before the same command and connection run the delete.
        Dr.Close()
        If Not Allowed Then
            PnEdit.Visible = False
            Response.Write("<font color=red>对不起，只有发帖人和版主可以修改或删除此帖！</font>")
        ElseIf Act = "Del" Then
            '删除帖子和它的回复
            Cmd.CommandText = "Delete * From TxtInfor Where TxtId = ? Or TxtParentId = ?"
            ' Cmd still holds TxtId from the select, so adding it once more binds both
            ' placeholders by position: the post itself and every row whose TxtParentId is that
            ' post, which removes its replies.
            Cmd.Parameters.AddWithValue("?", TxtId)
            Cmd.ExecuteNonQuery()
        End If
        ' This runs before GoBack because Response.Redirect ends the response and nothing after it
        ' would execute.
        Cmd.Connection.Close()
        Cmd.Dispose()
        ' Only a permitted delete leaves the page; Modify stays to show the filled form.
        If Allowed And Act = "Del" Then GoBack()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If Act = "Modify" Then
            ' Parameters bind by position, so they must be added in the order of the placeholders:
            ' eight fields then TxtId for Update, or eight fields then board, parent and date for
            ' Insert.
            SqlTxt = "Update TxtInfor Set TxtWriter=?,TxtUserEmail=?,TxtUserQQ=?,TxtUserHomePage=?,TxtUserFace=?,TxtSubject=?,TxtContent=?,TxtType=? Where TxtId=?"
        Else
            SqlTxt = "Insert Into TxtInfor(TxtWriter,TxtUserEmail,TxtUserQQ,TxtUserHomePage,TxtUserFace,TxtSubject,TxtContent,TxtType,TxtBoardId,TxtParentId,TxtDate) Values (?,?,?,?,?,?,?,?,?,?,?)"
        End If
        Dim Cmd As OleDb.OleDbCommand = MidForm.AddCmd(SqlTxt)
        Cmd.Parameters.AddWithValue("?", Trim(TxtWriter.Text))
        Cmd.Parameters.AddWithValue("?", Trim(TxtUserEmail.Text))
        Cmd.Parameters.AddWithValue("?", Trim(TxtUserQQ.Text))
        Cmd.Parameters.AddWithValue("?", Trim(TxtUserHomePage.Text))
        Cmd.Parameters.AddWithValue("?", LstFace.SelectedValue)
        Cmd.Parameters.AddWithValue("?", Trim(TxtSubject.Text))
        Cmd.Parameters.AddWithValue("?", Trim(TxtContent.Text))
        Cmd.Parameters.AddWithValue("?", IIf(ChkHide.Checked, 1, 0))
        If Act = "Modify" Then
            Cmd.Parameters.AddWithValue("?", TxtId)
        Else
            '新帖或回复（回复的 TxtParentId 是原帖号）；UserName 记下帖子时间，首页凭它认出发帖人
            Dim TxtDate As String = Date.Now() & ""
            ' BdId comes only from the query string; a missing one becomes board 0.
            Cmd.Parameters.AddWithValue("?", Val(Request.QueryString("BdId")))
            ' For ReTo, TxtId is the replied-to post, so the new row becomes its child; 0 marks a
            ' top-level post.
            Cmd.Parameters.AddWithValue("?", IIf(Act = "ReTo", TxtId, 0))
            Cmd.Parameters.AddWithValue("?", TxtDate)
            ' The cookie gets the same string that is stored in TxtDate, so Page_Load's exact
            ' comparison matches it for a year.
            Response.Cookies("UserName").Value = TxtDate
            Response.Cookies("UserName").Expires = DateTime.Now.AddYears(1)
        End If
        Cmd.ExecuteNonQuery()
        Cmd.Connection.Close()
        Cmd.Dispose()
        GoBack()
    End Sub

    Function CookieIs(ByVal Name As String, ByVal Value As String) As Boolean
        ' AndAlso keeps a missing cookie from reaching .Value and makes it count as no match.
        Return Not IsNothing(Request.Cookies(Name)) AndAlso Request.Cookies(Name).Value = Value
    End Function

    '回到首页存下的地址
    Sub GoBack()
        ' Redirect with one argument ends the response, so the next line runs only when the cookie
        ' exists.
        If IsNothing(Request.Cookies("HomePage")) Then Response.Redirect("index.aspx")
        Response.Redirect(Request.Cookies("HomePage").Value)
    End Sub
End Class
