Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI.WebControls


''' <summary>
'''论坛管理主页面
''' </summary>
''' <remarks></remarks>
Public Class AdminMain
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Serves the admin menu page: Page_Load first requires a "UserType" session value, holding the
    ''' current admin's id, and otherwise redirects to Admin.aspx; on a first load the "act" query
    ''' value then picks which panel to fill and show. Each button handler then writes its form back
    ''' to the AdminInfor table with SQL text built in the shared SqlTxt field. Each query runs
    ''' through a command from MidForm.AddCmd, whose connection the handler closes afterwards. The
    ''' super-admin grid handlers all rebind through GetGd. The mail handler sends one message per
    ''' address, either typed in or read from the database.
    ''' </summary>
    Private MidForm As New WebForm1
    ''' <summary>
    ''' StrId is set from the session on every request, postbacks included, so the button handlers
    ''' can rely on it after Page_Load has run.
    ''' </summary>
    Private SqlTxt, StrId, MailToWho As String

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: 下面的占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    'NOTE: 下面的过程是 Web 窗体设计器所必需的
    '不能使用代码编辑器修改它。

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不能使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' 装载后判断用户是否登陆，并判断操作下进行相应的操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '记录登陆者身份的Session存在，否定跳转到登陆窗口
        If Not IsNothing(Session("UserType")) Then
            StrId = Session("UserType")
        Else
            Response.Redirect("Admin.aspx")
            Response.End()

        End If

        ' The panels are filled only on the first request; on a postback the controls keep their
        ' posted values, so the user's edits are not overwritten before the click handler reads
        ' them.
        If Not IsPostBack Then
            '根据菜单选择的操作进行处理
            Dim Act As String = Request.QueryString("act")
            Select Case Act
                Case "Admin"
                    Response.Redirect("index.aspx?id=" & StrId)
                ' Loads the single AdminInfor row of the logged-in admin into the edit form; the
                ' reader is read once, so only the first matching row is used.
                Case "Modify"
                    '如果是编辑（管理员）帐号，则根据id显示出编辑数据
                    SqlTxt = "Select * From AdminInfor Where AdminId = '" & Replace(StrId, "'", "''") & "'"
                    Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
                    Dim Myread As OleDbDataReader = Cmd.ExecuteReader
                    Myread.Read()
                    TxtAdminEmail.Text = Myread("AdminEmail")
                    TxtSiteName.Text = Myread("AdminSiteName")
                    TxtSiteUrl.Text = Myread("AdminSiteUrl")
                    TxtSiteInfor.Text = Myread("AdminSiteInfor")
                    TxtPageSize.Text = Myread("AdminPageSize")
                    ' The appended space leaves the note box non-empty even when the stored note
                    ' is empty.
                    TxtNote.Text = Myread("AdminSiteNote") & " "
                    Myread.Close()
                    Cmd.Connection.Close()
                    Cmd.Dispose()
                    PnModify.Visible = True
                Case "Style"
                    '设置站点模板
                    SqlTxt = "Select * From AdminInfor Where AdminId = '" & Replace(StrId, "'", "''") & "'"
                    Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
                    Dim MyRead As OleDbDataReader = Cmd.ExecuteReader
                    MyRead.Read()
                    ' The template fields are trimmed and then padded with one space, matching
                    ' BtStyle_Click, which stores them with a trailing space.
                    TxtTopHtml.Text = Trim(MyRead("AdminSiteTop")) & " "
                    TxtBody.Text = Trim(MyRead("AdminSiteBody")) & " "
                    TxtBtmHtml.Text = Trim(MyRead("AdminSiteButtom")) & " "
                    MyRead.Close()
                    Cmd.Connection.Close()
                    Cmd.Dispose()
                    PnStyle.Visible = True
                Case "Site"
                    ' Only a session value of 1 unlocks the super-admin grid and the mass-mail
                    ' panel; any other value gets the refusal message instead.
                    If Session("WELNEFEN") = 1 Then
                        GetGd()
                    Else
                        Response.Write("对不起，你目前没有权利执行该操作，请先以超级管理员的身份<a href=Admin.aspx>登陆</a>系统！")
                    End If
                Case "Mail"
                    If Session("WELNEFEN") = 1 Then
                        PnMail.Visible = True
                    Else
                        Response.Write("对不起，你目前没有权利执行该操作，请先以超级管理员的身份<a href=Admin.aspx>登陆</a>系统！")
                    End If
                Case "UpDate"
                    Response.Redirect("http://www.vendor.example/bbs/")
                Case Else
                    Response.Write("<p>非常感谢你使用有<a href=http://www.vendor.example target=_blank>Vendor.Example</a>开发的BK留言簿（.NET版）<br>如果你要好的意见建议或者问题，请来<a href=http://www.vendor.example/bbs/ target=_blank>BK论坛</a>留言，谢谢！<br>请在左边的菜单里选择相应的操作~</p>")
            End Select
        End If
    End Sub

#Region " 修改用户(管理员)信息 "
    ''' <summary>
    ''' 修改管理员信息
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>修改当前登陆管理员的密码、邮箱、站点信息、每页条数和公告</remarks>
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' Stops when any validator on the page failed, so nothing is written.
        If Not Page.IsValid Then Exit Sub
        Dim InPwd As String = TxtRe(TPwd.Text)
        Dim InEmail As String = TxtRe(TxtAdminEmail.Text)
        Dim InSiteName As String = TxtRe(TxtSiteName.Text)
        Dim InUrl As String = TxtRe(TxtSiteUrl.Text)
        Dim InInfor As String = TxtRe(TxtSiteInfor.Text)
        ' The trimmed, quote-doubled text is converted to Int16, so the page size must be a whole
        ' number that fits that type.
        Dim InPageSize As Int16 = TxtRe(TxtPageSize.Text)
        Dim InNote As String = TxtRe(TxtNote.Text)

        ' A page size entered as 0 is stored as 10.
        If InPageSize = 0 Then
            InPageSize = 10
        End If

        ' The test uses the raw password box: a blank box leaves AdminPwd out of the UPDATE, so
        ' the old password is kept.
        If TPwd.Text = "" Then
            SqlTxt = "Update AdminInfor set AdminSiteName='" & InSiteName & "',AdminSiteUrl='" & InUrl & "',AdminEmail='" & InEmail & "',AdminSiteInfor='" & InInfor & "',AdminPageSize= " & InPageSize & ",AdminSiteNote='" & InNote & "' Where AdminId ='" & Replace(Session("UserType"), "'", "''") & "'"
        Else
            SqlTxt = "Update AdminInfor set AdminPwd='" & InPwd & "',AdminSiteName='" & InSiteName & "',AdminSiteUrl='" & InUrl & "',AdminEmail='" & InEmail & "',AdminSiteInfor='" & InInfor & "',AdminPageSize= " & InPageSize & ",AdminSiteNote='" & InNote & "' Where AdminId ='" & Replace(Session("UserType"), "'", "''") & "'"
        End If

        Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        Cmd.ExecuteNonQuery()
        Cmd.Connection.Close()
        Cmd.Dispose()
        Response.Write("<font color=red>成功修改！</font><br>")
    End Sub

#End Region

#Region " 转换一些不规则字符 "
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, then trims the
    ''' ends; for example " O'Neil " becomes "O''Neil".
    ''' </summary>
    Public Function TxtRe(ByVal MidStr As String)
        MidStr = Trim(Replace(MidStr, "'", "''"))
        Return MidStr
    End Function
#End Region

#Region " 修改站点模板 "
    ''' <summary>
    ''' 更新站点模板
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtStyle.Click
        ' Each template part gets one trailing space, so a cleared box is stored as a single space
        ' rather than an empty string.
        Dim InTop As String = TxtRe(TxtTopHtml.Text) & " "
        Dim InBody As String = TxtRe(TxtBody.Text) & " "
        Dim InBtm As String = TxtRe(TxtBtmHtml.Text) & " "
        SqlTxt = "Update AdminInfor set AdminSiteTop='" & InTop & "',AdminSiteBody='" & InBody & "',AdminSiteButtom='" & InBtm & "' Where AdminId=?"
        Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        ' OleDb binds parameters by position, so this value fills the only "?" placeholder, the
        ' one in the WHERE clause; the "?" name itself is ignored.
        Cmd.Parameters.AddWithValue("?", StrId)
        Cmd.ExecuteNonQuery()
        Cmd.Connection.Close()
        Cmd.Dispose()
        Response.Write("<font color=red>成功修改！</font><br>")
    End Sub

#End Region

#Region " 超级管理员信息管理 "
    ''' <summary>
    ''' 显示超级管理员信息
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetGd()
        PnSite.Visible = True
        DgSuper.Visible = True
        ' Lists only rows whose AdminType is 0, and binds them to the grid through a DataSet table
        ' named "AdminTable".
        SqlTxt = "Select * From AdminInfor Where AdminType = 0"
        Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        Dim MyDataAdapter As New OleDbDataAdapter(Cmd)
        Dim Ds As New DataSet
        MyDataAdapter.Fill(Ds, "AdminTable")
        DgSuper.DataSource = Ds.Tables("AdminTable")
        DgSuper.DataBind()
        Cmd.Connection.Close()
        Cmd.Dispose()
    End Sub
    ''' <summary>
    ''' 改变编辑模式
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub Dg_Edit(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        ' Setting the edit index alone does not redraw the grid, so GetGd is called to rebind and
        ' render that row's text boxes.
        DgSuper.EditItemIndex = e.Item.ItemIndex
        GetGd()
    End Sub
    ''' <summary>
    ''' 取消编辑模式
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub Dg_Cancel(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        ' An index of -1 means no row is in edit mode.
        DgSuper.EditItemIndex = -1
        GetGd()
    End Sub
    ''' <summary>
    ''' 修改数据
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub Dg_Update(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        ' Cells 1 to 3 of the row in edit mode are read as the password, site name and site URL;
        ' each holds a TextBox as its first control.
        Dim InPwd As String = TxtRe(CType(e.Item.Cells(1).Controls(0), TextBox).Text)
        Dim SiteName As String = TxtRe(CType(e.Item.Cells(2).Controls(0), TextBox).Text)
        Dim SiteUrl As String = TxtRe(CType(e.Item.Cells(3).Controls(0), TextBox).Text)
        ' The row key comes from DgSuper.DataKeys at the edited row's index and serves as the
        ' AdminId.
        SqlTxt = "Update AdminInfor Set AdminPwd='" & InPwd & "',AdminSiteName='" & SiteName & "',AdminSiteUrl='" & SiteUrl & "' Where AdminId='" & Replace(DgSuper.DataKeys(e.Item.ItemIndex), "'", "''") & "'"
        Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        Cmd.ExecuteNonQuery()
        Cmd.Connection.Close()
        Cmd.Dispose()
        Response.Write("成功修改！")

    End Sub
    ''' <summary>
    ''' 删除信息
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub Dg_Del(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        ' Looks up the chosen admin's board id first, because the deletes below are keyed by board
        ' id rather than by admin id.
        Dim MidStr As String = DgSuper.DataKeys(e.Item.ItemIndex)
        Dim Boardid As Int32
        SqlTxt = "Select AdminBoardId From AdminInfor Where AdminId= '" & Replace(MidStr, "'", "''") & "'"
        Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        Dim MyRead As OleDbDataReader = Cmd.ExecuteReader
        MyRead.Read()
        Boardid = MyRead("AdminBoardId")

        ' The reader must be closed before the same command and connection can run the DELETE
        ' statements.
        MyRead.Close()
        ' Removes every AdminInfor row that shares this board id, then every TxtInfor row of that
        ' board.
        SqlTxt = "Delete * From AdminInfor Where AdminBoardId=" & Boardid
        Cmd.CommandText = SqlTxt
        Cmd.ExecuteNonQuery()
        SqlTxt = "Delete * From TxtInfor Where TxtBoardId=" & Boardid
        Cmd.CommandText = SqlTxt
        Cmd.ExecuteNonQuery()
        Cmd.Connection.Close()
        Cmd.Dispose()
        ' Leaves edit mode and rebinds, so the deleted row drops out of the grid.
        DgSuper.EditItemIndex = -1
        GetGd()
    End Sub

    ''' <summary>
    ''' 更新页码
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub PageChange(ByVal sender As Object, ByVal e As DataGridPageChangedEventArgs)
        ' Moves the grid to the requested page and rebinds so that page is shown.
        DgSuper.CurrentPageIndex = e.NewPageIndex
        GetGd()
    End Sub

#End Region

#Region " 群发邮件 "

    ''' <summary>
    ''' 发送邮件
    ''' </summary>
    ''' <param name="TheMail"></param>
    ''' <remarks></remarks>
    Public Sub SendMail(ByVal TheMail As String)
        Dim Mail As New System.Web.Mail.MailMessage

        Mail.From = "BK留言簿邮件系统<mail@vendor.example>"
        Mail.To = "BK留言簿用户<" & TheMail & ">"

        ' Only the items "Html" and "Text" set a body format; any other item leaves the
        ' MailMessage default in place.
        Dim MidFormat As String = BodyFormat.SelectedItem.Text
        Select Case MidFormat
            Case "Html"
                Mail.BodyFormat = System.Web.Mail.MailFormat.Html
            Case "Text"
                Mail.BodyFormat = System.Web.Mail.MailFormat.Text
        End Select

        Mail.BodyEncoding = System.Text.Encoding.UTF8
        Mail.Priority = System.Web.Mail.MailPriority.High
        Mail.Subject = Subject.Text
        Mail.Body = Content.Text
        ' The SMTP server is read from the "SmtpServer" appSettings key before each message is
        ' sent.
        System.Web.Mail.SmtpMail.SmtpServer = System.Configuration.ConfigurationSettings.AppSettings.Get("SmtpServer")
        System.Web.Mail.SmtpMail.Send(Mail)
    End Sub
    Private Sub Imagebutton1_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Imagebutton1.Click
        If Not Page.IsValid Then Exit Sub

        ' A non-blank address box sends a single mail; otherwise the selected group decides which
        ' address column is read.
        If Trim(ToMail.Text) <> "" Then
            MailToWho = ToMail.Text
            SendMail(MailToWho)
        Else
            Dim MidClass As String = MailClass.SelectedItem.Value
            Select Case MidClass
                Case "Siter"
                    SqlTxt = "Select AdminEmail From AdminInfor"
                Case "Writer"
                    SqlTxt = "Select TxtUserEmail From TxtInfor"
            End Select
            Dim Cmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
            Dim MidRd As OleDbDataReader = Cmd.ExecuteReader
            ' Each row sends its own message and rows with an empty address are skipped, so an
            ' address that appears in several rows receives one mail per row.
            While MidRd.Read
                MailToWho = MidRd(0)
                If MailToWho <> "" Then SendMail(MailToWho)
            End While
            MidRd.Close()
            Cmd.Connection.Close()
            Cmd.Dispose()
        End If


    End Sub
#End Region


End Class
