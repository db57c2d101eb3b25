''' <summary>
''' Registers a new admin account from a web form. On button click it checks the page validators,
''' cleans up the fields, and looks up AdminInfor for the chosen AdminId. It inserts a new row only
''' when no match is found. The lookup and the insert run on one command object over the connection
''' taken from a WebForm1 instance, and both are closed afterwards. The site name and description go
''' through TxtRe before storage.
''' </summary>
Public Class WebForm2
    Inherits System.Web.UI.Page


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器所必需的方法调用
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        '链接我们写好的注册程序,完成我们的操作
        Dim AdminId As String, AdminPwd As String, AdminSiteUrl As String
        Dim AdminEmail As String, AdminSiteName As String, AdminSiteInfor As String
        Dim mydata As New WebForm1, sqlcmd As OleDb.OleDbCommand, sqlcon As OleDb.OleDbConnection
        ' Stops before any database work when any validator on the page has failed.
        If Not Page.IsValid Then Exit Sub
        sqlcon = mydata.SqlCon
        mydata.Dispose()
        '先把所有内容处理完毕，出错的数据检测
        AdminId = TxtAdminId.Text
        AdminPwd = TxtAdminPwd.Text
        AdminSiteName = TxtRe(TxtSiteName.Text)
        AdminSiteUrl = TxtSiteUrl.Text
        AdminEmail = TxtAdminEmail.Text
        AdminSiteInfor = TxtRe(TxtSiteInfor.Text)

        '把判断放在数据库操作过程之前,可以节省资源
        If Not LCase(Left(AdminSiteUrl, 7)) = "http://" And Not LCase(Left(AdminSiteUrl, 8)) = "https://" Then
            AdminSiteUrl = "HTTP://" & AdminSiteUrl
        End If

        Dim sql As String
        Dim reader As OleDb.OleDbDataReader

        sql = "Select * From AdminInfor Where AdminId = ?"

        sqlcmd = New OleDb.OleDbCommand(sql, sqlcon)
        sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminId))


        reader = sqlcmd.ExecuteReader

        ' Any matching row means the id is taken. The reader is closed in both branches before the
        ' same connection is reused.
        If reader.Read() Then
            reader.Close()
            Response.Write("<font color=red>你选择的管理Id已经有人注册了！</font>")
        Else
            reader.Close()
            ' The registration time is joined in as text from Date.Now, so its format follows the
            ' server's culture settings.
            sql = "Insert Into AdminInfor(AdminId,AdminPwd,AdminSiteName,AdminSiteUrl,AdminEmail,AdminSiteInfor,AdminSiteDate) Values (?,?,?,?,?,?,'" & Date.Now() & "')"
            sqlcmd.CommandText = sql
            ' OleDb binds ? placeholders by position, so the parameters below must follow the
            ' column order in the insert.
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminId))
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminPwd))
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminSiteName))
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminSiteUrl))
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminEmail))
            sqlcmd.Parameters.Add(New OleDb.OleDbParameter("?", AdminSiteInfor))
            sqlcmd.ExecuteNonQuery()
            '将未完成的Visable关掉，完成的Visiable打开
            PnReg.Visible = False
            LbRegOK.Visible = True
            ' The guestbook link is the current URL with UserReg.aspx swapped for index.aspx, plus
            ' ?Id= and the new id, HTML-encoded before display.
            LbRegOK.Text = "<p><center><font color=red>申请已经成功提交，感谢你的支持！以下是你的留言簿地址：</font></center></p><p><center>" & Server.HtmlEncode(Replace(Request.Url.ToString(), "UserReg.aspx", "index.aspx") & "?Id=" & AdminId) & "</center></p><a href=index.aspx>点击这里返回</a>"
        End If
        sqlcon.Close()
        sqlcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Trims, then HTML-encodes, so the stored text is already escaped for display.
    ''' </summary>
    Function TxtRe(ByVal MidStr As String)
        MidStr = Server.HtmlEncode(Trim(MidStr))
        Return MidStr
    End Function
End Class
