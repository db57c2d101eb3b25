Imports System.Configuration

Public Class WebForm1
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Query text shared by GiveSiteInfor and display. Each one overwrites it before building its
    ''' command, and display's data adapter reads it as its select text.
    ''' </summary>
    Public SqlTxt As String
    Public SiteNote As String
    Public AdminId As String
    Public SiteName As String
    Public SiteUrl As String
    Public Email As String
    Public SiteInfor As String
    Public SiteTop As String
    Public SiteBody As String
    Public SiteButtom As String
    Public HtmCode As String
    ''' <summary>
    ''' Raw Id query value, kept so the paging links repeat it. It is blanked when no admin row
    ''' matches.
    ''' </summary>
    Public StrAdminId As String
    Public BoardId As Integer
    Public EditTxtId As Integer
    Public PageSize As Integer
    Public SiteDate As Date
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents LbPageHead As System.Web.UI.WebControls.Label
    Protected WithEvents LbPageBtm As System.Web.UI.WebControls.Label
    Protected WithEvents LbPageBody As System.Web.UI.WebControls.Label

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此外用户代码以初始化页面
        InitializeComponent()
  End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only on the first request, not on postbacks, the current URL is saved in the HomePage
        ' cookie for one day.
        If IsPostBack = False Then
            '写入 Cookies 一个存储主页的地址
            Response.Cookies("HomePage").Value = Request.Url.ToString
            Response.Cookies("HomePage").Expires = DateTime.Now.AddDays(1)
        End If
        ' GiveSiteInfor must run before display, because display reads BoardId, PageSize and the
        ' three templates that GiveSiteInfor loads.
        Call GiveSiteInfor()
        Call display()
    End Sub
    Function GiveSiteInfor()
        ' A missing Id reads as Nothing, which VB treats as equal to an empty string, so both
        ' cases select the admin row with AdminType 1.
        StrAdminId = Request.QueryString("Id")
        If StrAdminId = "" Then
            SqlTxt = "SELECT * FROM AdminInfor WHERE AdminType = 1"
        Else
            SqlTxt = "SELECT * FROM AdminInfor WHERE AdminId = ?"
        End If
        Dim Cmd As System.Data.OleDb.OleDbCommand = AddCmd(SqlTxt)
        ' OleDb binds parameters by position, so this single value fills the one ? placeholder and
        ' its name is not matched.
        If StrAdminId <> "" Then Cmd.Parameters.AddWithValue("AdminId", StrAdminId)
        Dim Dr As System.Data.OleDb.OleDbDataReader
        Dr = Cmd.ExecuteReader
        ' No matching admin row sends the visitor to index.aspx. The redirect ends the request, so
        ' the field reads below run only when there is a current row.
        If Dr.Read = False Then
            StrAdminId = ""
            Dr.Close()
            Cmd.Connection.Close()
            Response.Redirect("index.aspx")
            Response.End()
        End If
        BoardId = Dr.Item("AdminBoardId")
        AdminId = Dr.Item("AdminId") '系统管理员名称
        SiteName = Dr.Item("AdminSiteName") '站点名称
        SiteUrl = Dr.Item("AdminSiteUrl") '系统站点地址
        Email = Dr.Item("AdminEmail") '系统管理员信箱
        SiteInfor = Dr.Item("AdminSiteInfor") '站点信息
        SiteTop = Dr.Item("AdminSiteTop") '站头
        SiteBody = Dr.Item("AdminSiteBody") '站体
        SiteButtom = Dr.Item("AdminSiteButtom") '站尾
        PageSize = Dr.Item("AdminPageSize") '页面显示条数
        SiteDate = Dr.Item("AdminSiteDate") '建站日期
        SiteNote = "站内公告：" & Dr.Item("AdminSiteNote") '站内公告
        Dr.Close()
        Cmd.Connection.Close()
        Cmd.Dispose()
    End Function
    ''' <summary>
    ''' Builds the connection string by appending the physical path of the MDBPath setting to the
    ''' ConnStr setting, then opens the connection and returns it open. Each caller closes it.
    ''' </summary>
    Function SqlCon()
        Dim ConnStr As String = ConfigurationSettings.AppSettings.Get("ConnStr") & Server.MapPath(ConfigurationSettings.AppSettings.Get("MDBPath"))
        Dim Con As New System.Data.OleDb.OleDbConnection
        Con.ConnectionString = ConnStr
        Con.Open()
        SqlCon = Con
    End Function
    ''' <summary>
    ''' Reads one board's posts into memory and pages the top-level posts. It fills the SiteBody
    ''' template once per post, adding that post's replies, then fills the header and footer
    ''' templates with site and paging values.
    ''' </summary>
    Function display()
        Dim Id As String
        If IsNothing(Request.Cookies("UserName")) = False Then
            Id = Request.Cookies("UserName").Value
        End If
        Dim UserType As String
        If IsNothing(Session("UserType")) = False Then
            UserType = Session("UserType")
        End If

        Dim Con As System.Data.OleDb.OleDbConnection = SqlCon()
        Dim TxtKey As String = Request.Form("TxtKey") '搜索关键字
        Dim TxtCon As String = Request.Form("TxtCon") '搜索内容
        If TxtKey <> "" Then
            ' The search field name from TxtCon is wrapped in brackets with any ] doubled, while
            ' the keyword itself goes through the ? parameter.
            Me.SqlTxt = "Select * From TxtInfor Where TxtBoardId=" & BoardId & " And [" & Replace(TxtCon, "]", "]]") & "] Like ?"
        Else
            Me.SqlTxt = "Select * From TxtInfor Where TxtBoardId=" & BoardId
        End If
        Dim ada As New System.Data.OleDb.OleDbDataAdapter(SqlTxt, Con)
        ' The keyword is wrapped in % on both sides, so Like matches it anywhere in the field; for
        ' example, abc becomes %abc%.
        If TxtKey <> "" Then ada.SelectCommand.Parameters.AddWithValue("TxtKey", "%" & TxtKey & "%")
        Dim dst As New System.Data.DataSet()
        ada.Fill(dst, "TxtInfor")
        ' Fill leaves an already open connection open, so it is closed here. All work below runs
        ' on the in-memory table.
        Con.Close()
        Dim dt As System.Data.DataTable = dst.Tables("TxtInfor")
        Dim dv As System.Data.DataView = New System.Data.DataView(dt)
        ' A second view over the same table, refiltered for each post to collect that post's
        ' replies.
        Dim dvReTo As System.Data.DataView = New System.Data.DataView(dt)
        Dim i, w, TotalPageNum, CurrentPage As Integer '当前页数
        ' Top-level posts have TxtParentId 0 and are listed with the newest TxtId first.
        dv.RowFilter = "TxtParentId = 0"
        dv.Sort = "TxtId Desc"
        ' Ceiling division: with PageSize 10, 25 posts give (25+9)\10 = 3 pages. Zero to nine
        ' posts give 1 page, so an empty board still reports one page.
        If dv.Count < PageSize Then
            TotalPageNum = 1
        Else
            TotalPageNum = (dv.Count + PageSize - 1) \ PageSize '页数
        End If
        ' Val returns 0 for a missing or non-numeric page value, so those cases fall to page 1.
        If Val(Request.QueryString("page")) < 1 Then
            CurrentPage = 1
        Else
            CurrentPage = Val(Request.QueryString("page"))
        End If
        Dim FirstPage, PrePage, NextPage, LastPage As String '首页,上一页,下一页,尾页
        ' Links are live only where there is a page to go to; otherwise grey text is shown.
        If CurrentPage > 1 Then
            FirstPage = "<a href=index.aspx?id=" & StrAdminId & "&page=1 class=cutpage>第一页</a>"
            PrePage = "<a href=index.aspx?id=" & StrAdminId & "&page=" & CurrentPage - 1 & " class=cutpage>上一页</a>"
        Else
            FirstPage = "<font color=#C0C0C0>第一页</font>"
            PrePage = "<font color=#C0C0C0>上一页</font>"
        End If
        If CurrentPage < TotalPageNum Then
            LastPage = "<a href=index.aspx?id=" & StrAdminId & "&page=" & TotalPageNum & " class=cutpage>最后一页</a>"
            NextPage = "<a href=index.aspx?id=" & StrAdminId & "&page=" & CurrentPage + 1 & " class=cutpage>下一页</a>"
        Else
            LastPage = "<font color=#C0C0C0>最后一页</font>"
            NextPage = "<font color=#C0C0C0>下一页</font>"
        End If
        Dim Re, Del, Modify, Txt, ReTo As String '回复,删除,修改,文章,跟帖

        HtmCode = ""
        ' Row indexes for the current page; for example, page 2 with PageSize 10 covers 10 to 19.
        ' The check below stops early on a short last page.
        For i = (CurrentPage - 1) * PageSize To CurrentPage * PageSize - 1
            If i > dv.Count - 1 Then Exit For
            Re = "<a href=TxtEdit.aspx?BdId=" & BoardId & "&act=ReTo&TxtId=" & dv.Item(i).Item("TxtId") & ">回复</a>"
            ' Edit and delete links appear when the UserName cookie equals the row's TxtDate value
            ' or the session UserType equals AdminId.
            If Id = dv.Item(i).Item("TxtDate") Or UserType = AdminId Then
                Modify = "<a href=TxtEdit.aspx?BdId=" & BoardId & "&act=Modify&TxtId=" & dv.Item(i).Item("TxtId") & ">修改</a>"
                Del = "<a href=# onclick=""if (confirm('确实要删除此条记录吗？')) window.location='TxtEdit.aspx?BdId=" & BoardId & "&act=Del&TxtId=" & dv.Item(i).Item("TxtId") & "'"">删除</a>"
            Else
                Modify = ""
                Del = ""
            End If
            ' Posts of TxtType 1 show a notice in place of their text unless the same condition
            ' that grants the edit links holds.
            If dv.Item(i).Item("TxtType") = 1 And Id <> dv.Item(i).Item("TxtDate") And UserType <> AdminId Then
                Txt = "----------------------------------<br>此帖只有版主可以看到<br>----------------------------------"
            Else
                Txt = "<b>" & dv.Item(i).Item("TxtSubject") & "</b><br>" & dv.Item(i).Item("TxtContent")
            End If
            ' Replies are rows whose TxtParentId is this post's TxtId, newest TxtDate first. Each
            ' is appended behind a reply icon.
            dvReTo.Sort = "TxtDate Desc"
            dvReTo.RowFilter = "TxtParentId =" & dv.Item(i).Item("TxtId")
            ReTo = ""
            For w = 0 To dvReTo.Count - 1
                ReTo = ReTo + ("<img src=img/Re.gif>" & dvReTo.Item(w).Item("TxtContent") & "<br>")
            Next
            Dim HtmCodeTxt As String
            ' Each post starts from a fresh copy of SiteBody, with every $Name$ placeholder
            ' replaced by a row value or by the links built above.
            HtmCodeTxt = SiteBody '主页显示内容
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtWriter$", dv.Item(i).Item("TxtWriter"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtUserEmail$", dv.Item(i).Item("TxtUserEmail"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtUserQQ$", dv.Item(i).Item("TxtUserQQ"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtUserHomePage$", dv.Item(i).Item("TxtUserHomePage"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtDate$", dv.Item(i).Item("TxtDate"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$ReToBt$", Re)
            HtmCodeTxt = Replace(HtmCodeTxt, "$EditBt$", Modify)
            HtmCodeTxt = Replace(HtmCodeTxt, "$DelBt$", Del)
            HtmCodeTxt = Replace(HtmCodeTxt, "$UserFace$", dv.Item(i).Item("TxtUserFace"))
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtWords$", Txt)
            HtmCodeTxt = Replace(HtmCodeTxt, "$TxtReTo$", ReTo)
            HtmCode = HtmCode + HtmCodeTxt
        Next
        ' The header gets both site values and paging values, while the footer below receives only
        ' the paging placeholders.
        SiteTop = Replace(SiteTop, "$AdminSiteNote$", SiteNote) '替换站头中的$AdminSiteNote$
        SiteTop = Replace(SiteTop, "$AdminSiteName$", SiteName) '替换站头中的$AdminSiteName$
        SiteTop = Replace(SiteTop, "$AdminSiteUrl$", SiteUrl) '替换站头中的$AdminSiteUrl$
        SiteTop = Replace(SiteTop, "$AdminEmail$", Email) '替换站头中的$AdminEmail$
        SiteTop = Replace(SiteTop, "$AdminSiteDate$", SiteDate) '替换站头中的$AdminSiteDate$
        SiteTop = Replace(SiteTop, "$AdminSiteInfor$", SiteInfor) '替换站头中的$AdminSiteInfor$
        SiteTop = Replace(SiteTop, "$AdminBoardId$", BoardId) '替换站头中的$AdminBoardId$
        SiteTop = Replace(SiteTop, "$TotalPageNum$", TotalPageNum) '替换站头中的$TotalPageNum$
        ' $TotalNum$ is the count of top-level posts in the filtered view; replies are not
        ' included.
        SiteTop = Replace(SiteTop, "$TotalNum$", dv.Count) '替换站头中的$TotalNum$
        SiteTop = Replace(SiteTop, "$CurrentPage$", CurrentPage) '替换站头中的$CurrentPage$
        SiteTop = Replace(SiteTop, "$FirstPage$", FirstPage) '替换站头中的$FirstPage$
        SiteTop = Replace(SiteTop, "$PrePage$", PrePage) '替换站头中的$PrePage$
        SiteTop = Replace(SiteTop, "$NextPage$", NextPage) '替换站头中的$NextPage$
        SiteTop = Replace(SiteTop, "$LastPage$", LastPage) '替换站头中的$LastPage$
        ' Conversion to Integer gives 0 for a missing TxtId and throws on non-numeric text.
        EditTxtId = Request.QueryString("TxtId")
        SiteButtom = Replace(SiteButtom, "$TotalPageNum$", TotalPageNum) '替换站尾中的$TotalPageNum$
        SiteButtom = Replace(SiteButtom, "$TotalNum$", dv.Count) '替换站尾中的$TotalNum$
        SiteButtom = Replace(SiteButtom, "$CurrentPage$", CurrentPage) '替换站尾中的$CurrentPage$
        SiteButtom = Replace(SiteButtom, "$FirstPage$", FirstPage) '替换站尾中的$FirstPage$
        SiteButtom = Replace(SiteButtom, "$PrePage$", PrePage) '替换站尾中的$PrePage$
        SiteButtom = Replace(SiteButtom, "$NextPage$", NextPage) '替换站尾中的$NextPage$
        SiteButtom = Replace(SiteButtom, "$LastPage$", LastPage) '替换站尾中的$LastPage$
        LbPageHead.Text = SiteTop
        LbPageBody.Text = HtmCode
        ' Fixed footer markup is appended after the replacements, so any placeholders inside it
        ' are not substituted.
        SiteButtom = SiteButtom & "<Table align=center  border=0 cellspacing=0><tr><td align=center><iframe id=""baiduframe"" border=""0"" vspace=""0"" hspace=""0"" marginwidth=""0"" marginheight=""0"" framespacing=""0"" frameborder=""0"" scrolling=""no"" width=""200"" height=""30"" src=""http://unstat.baidu.com/bdun.bsc?tn=YOUR_UNION_ID&csid=102&rkcs=0&bgcr=&ftcr=000000&rk=1&bd=0&bdas=0""></iframe></td></tr><tr><td align=right height=22 class=top>Supported By： <a href=http://www.guestbook-vendor.example> <font color=#990000>Www.Guestbook-Vendor.Example</font> </a>&nbsp;&nbsp;</td></tr></table>"
        LbPageBtm.Text = SiteButtom
    End Function
    ''' <summary>
    ''' Opens a fresh connection through SqlCon and returns a command bound to it. The caller closes
    ''' that connection through Cmd.Connection.
    ''' </summary>
    Function AddCmd(ByVal StrSql As String)
        Dim Con As System.Data.OleDb.OleDbConnection = SqlCon()
        Dim Cmd As New System.Data.OleDb.OleDbCommand(StrSql, Con)
        AddCmd = Cmd
    End Function
End Class
