Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Public Class admin
    Inherits System.Web.UI.Page
    Protected WithEvents PnAdmin As System.Web.UI.WebControls.Panel
    Protected WithEvents LbAdminHead As System.Web.UI.WebControls.Label
    Protected WithEvents CompareValidator1 As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents RequiredFieldValidator7 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RegularExpressionValidator1 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents RequiredFieldValidator4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RequiredFieldValidator5 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RequiredFieldValidator6 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ValidationSummary1 As System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents TxtAdminPwd1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtAdminEmail As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtSiteName As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtSiteUrl As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtSiteInfor As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtOk As System.Web.UI.WebControls.Button
    Protected WithEvents TxtPageSize As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtNote As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtTopHtml As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtBtmHtml As System.Web.UI.WebControls.TextBox
    Protected WithEvents RfvSize As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RfvSizeNum As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents TPwd As System.Web.UI.WebControls.TextBox
    Protected WithEvents PnSuper As System.Web.UI.WebControls.Panel
    Protected WithEvents DgSuper As System.Web.UI.WebControls.DataGrid
    ''' <summary>
    ''' Helper page instance whose AddCmd supplies each OleDbCommand used here. Every command is
    ''' executed right away, so AddCmd must return it on an open connection; each caller then closes
    ''' that connection and disposes the command itself.
    ''' </summary>
    Dim MidForm As New WebForm1
    ''' <summary>
    ''' Scratch buffer for query text. Each method overwrites it before building its command, and no
    ''' method relies on a value left by another.
    ''' </summary>
    Dim SqlTxt As String
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents TxtAdminId As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtAdminPwd As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtLoginOk As System.Web.UI.WebControls.Button
    Protected WithEvents PnLogin As System.Web.UI.WebControls.Panel
    Protected WithEvents Rfv01 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents Rfv02 As System.Web.UI.WebControls.RequiredFieldValidator

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Session("UserType") holds the logged-in admin ID and is the only login check here. When it
    ''' is missing, the panels keep their markup visibility and nothing else runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Not IsNothing(Session("UserType")) Then
            ' The header shows the session's admin ID and links to index.aspx with that same ID in
            ' the query string.
            LbAdminHead.Text = "<table><tr><td class=gbtitle align=center height=21><B><A href=http://www.guestbook.example>BK留言簿(www.guestbook.example)管理</A>：[" & Session("UserType") & "]</B></td></tr><tr><td><a href=index.aspx?Id=" & Session("UserType") & "><font color=blue>处理帖子</font></a></td></tr></table>"
            PnLogin.Visible = False
            PnAdmin.Visible = True
            ' The form is filled from the database only on first load. That way a save postback
            ' keeps the edited text for BtOk_Click to read instead of replacing it with stored
            ' values.
            If Not IsPostBack Then
                GiveInfor(Session("UserType"))
            End If
            ' Admins whose stored AdminType is 1 also get the grid of type 0 admins. It is rebound
            ' on every load, postbacks included, so the grid's edit, cancel, page and delete
            ' handlers find their rows.
            If Session("WELNEFEN") = 1 Then
                GetGd()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks for a row matching both the ID and the password. OleDb binds "?" placeholders by
    ''' position, so the ID must be added before the password.
    ''' </summary>
    Private Sub BtLoginOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLoginOk.Click
        Dim StrId, StrPwd As String
        Dim ArType As Short
        StrId = Trim(TxtAdminId.Text)
        StrPwd = Trim(TxtAdminPwd.Text)
        SqlTxt = "Select * From AdminInfor Where AdminId = ? And AdminPwd = ?"
        Dim MyCmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        MyCmd.Parameters.AddWithValue("?", StrId)
        MyCmd.Parameters.AddWithValue("?", StrPwd)
        Dim MyDataReader As OleDbDataReader = MyCmd.ExecuteReader()
        If Not MyDataReader.Read() Then
            Response.Write("<font color=red>管理ID或者管理密码错误！请重试！</font>")
            MyDataReader.Close()
            MyCmd.Connection.Close()
            MyCmd.Dispose()
        Else
            ' Both session values are set together: WELNEFEN carries the admin type that Page_Load
            ' tests, and UserType carries the ID used as the key for every later query.
            ArType = MyDataReader("AdminType")
            Session("WELNEFEN") = ArType
            Session("UserType") = StrId
            ' The reader and connection are closed before Redirect, which ends the current
            ' response. The new request then enters Page_Load with the session set and shows the
            ' admin panel.
            MyDataReader.Close()
            MyCmd.Connection.Close()
            MyCmd.Dispose()
            Response.Redirect("Admin.aspx")
        End If
    End Sub
    ''' <summary>
    ''' Loads the admin's row into the edit form. Fields saved through TxtRe are stored
    ''' HTML-encoded, so they are decoded here for editing; for example, a stored "A&amp;amp;B"
    ''' shows as "A&amp;B". The URL and page size are stored as typed.
    ''' </summary>
    Sub GiveInfor(ByVal StrId As String)
        SqlTxt = "Select * From AdminInfor Where AdminId = ?"
        Dim MyCmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        MyCmd.Parameters.AddWithValue("?", StrId)
        Dim MyDataReader As OleDbDataReader = MyCmd.ExecuteReader()
        ' Expects a row for this ID to exist; the field reads below come from it.
        MyDataReader.Read()
        PnLogin.Visible = False
        PnAdmin.Visible = True
        TxtAdminEmail.Text = Server.HtmlDecode(MyDataReader("AdminEmail"))
        TxtSiteName.Text = Server.HtmlDecode(MyDataReader("AdminSiteName"))
        TxtSiteUrl.Text = MyDataReader("AdminSiteUrl")
        TxtSiteInfor.Text = Server.HtmlDecode(MyDataReader("AdminSiteInfor"))
        TxtPageSize.Text = MyDataReader("AdminPageSize")
        ' The trailing space added to these three fields is removed again by Trim when BtOk_Click
        ' saves them.
        TxtNote.Text = Trim(MyDataReader("AdminSiteNote")) & " "
        TxtTopHtml.Text = Trim(MyDataReader("AdminSiteTop")) & " "
        TxtBtmHtml.Text = Trim(MyDataReader("AdminSiteButtom")) & " "
        MyDataReader.Close()
        MyCmd.Connection.Close()
        MyCmd.Dispose()
    End Sub
    ''' <summary>
    ''' Trims and HTML-encodes a value before storage; GiveInfor reverses the encoding when showing
    ''' it.
    ''' </summary>
    Function TxtRe(ByVal MidStr As String)
        MidStr = Server.HtmlEncode(Trim(MidStr))
        Return MidStr
    End Function
    ''' <summary>
    ''' Saves the admin's settings and then reloads them into the form through GiveInfor.
    ''' </summary>
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Dim StrPwd, StrEmail, StrSiteInfor, StrSiteName, StrSiteUrl, StrTopHtml, StrBtmHtml, StrNote As String
        Dim NumPageSize As Short
        If Not Page.IsValid Then Exit Sub
        StrPwd = Trim(TPwd.Text)
        StrEmail = TxtRe(TxtAdminEmail.Text)
        StrSiteName = TxtRe(TxtSiteName.Text)
        StrSiteUrl = TxtSiteUrl.Text
        StrSiteInfor = TxtRe(TxtSiteInfor.Text)
        ' Implicit conversion of the text to Short. Text that is not a whole number within Short
        ' range throws here.
        NumPageSize = TxtPageSize.Text
        StrNote = Trim(TxtNote.Text)
        StrTopHtml = Trim(TxtTopHtml.Text)
        StrBtmHtml = Trim(TxtBtmHtml.Text)
        ' A page size of 0 is stored as 10.
        If NumPageSize = 0 Then NumPageSize = 10
        If LCase(Left(StrSiteUrl, 7)) <> "http://" And LCase(Left(StrSiteUrl, 8)) <> "https://" Then
            StrSiteUrl = "HTTP://" & StrSiteUrl
        End If
        ' An empty new-password box keeps the old password, because this first statement leaves
        ' AdminPwd out. Page size is written into the SQL text as a number, while every other
        ' value is bound as a parameter.
        If TPwd.Text = "" Then
            SqlTxt = "Update AdminInfor set " & _
                "AdminSiteName=?," & _
                "AdminSiteUrl=?," & _
                "AdminEmail=?," & _
                "AdminSiteInfor=?," & _
                "AdminSiteTop=?," & _
                "AdminSiteButtom=?," & _
                "AdminPageSize= " & NumPageSize & "," & _
                "AdminSiteNote=? " & _
                "Where AdminId =?"
        Else
            SqlTxt = "Update AdminInfor set " & _
                "AdminPwd=?," & _
                "AdminSiteName=?," & _
                "AdminSiteUrl=?," & _
                "AdminEmail=?," & _
                "AdminSiteInfor=?," & _
                "AdminSiteTop=?," & _
                "AdminSiteButtom=?," & _
                "AdminPageSize= " & NumPageSize & "," & _
                "AdminSiteNote=? " & _
                "Where AdminId =?"
        End If
        Dim MyCmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        ' Parameters must follow the placeholder order of the chosen statement. The password is
        ' added first only in the branch whose SQL starts with AdminPwd=?, and the admin ID always
        ' comes last to fill the Where clause.
        If TPwd.Text <> "" Then
            MyCmd.Parameters.AddWithValue("?", StrPwd)
        End If
        MyCmd.Parameters.AddWithValue("?", StrSiteName)
        MyCmd.Parameters.AddWithValue("?", StrSiteUrl)
        MyCmd.Parameters.AddWithValue("?", StrEmail)
        MyCmd.Parameters.AddWithValue("?", StrSiteInfor)
        MyCmd.Parameters.AddWithValue("?", StrTopHtml)
        MyCmd.Parameters.AddWithValue("?", StrBtmHtml)
        MyCmd.Parameters.AddWithValue("?", StrNote)
        MyCmd.Parameters.AddWithValue("?", Session("UserType"))
        MyCmd.ExecuteNonQuery()
        MyCmd.Connection.Close()
        MyCmd.Dispose()
        Response.Write("<font color=red>成功修改！</font><br>")
        GiveInfor(Session("UserType"))

    End Sub
    ''' <summary>
    ''' Lists every admin of type 0 in the paged grid. EditItemIndex and CurrentPageIndex live on
    ''' the grid itself, so callers set them first and then call this method to rebind.
    ''' </summary>
    Sub GetGd()
        PnSuper.Visible = True
        SqlTxt = "Select * From AdminInfor Where AdminType = 0"
        Dim MyCmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        Dim myDataAdapter As New OleDbDataAdapter(MyCmd)
        Dim myDataSet As New DataSet()
        myDataAdapter.Fill(myDataSet, "AdminTable")
        DgSuper.DataSource = myDataSet.Tables("AdminTable")
        DgSuper.DataBind()
        MyCmd.Connection.Close()
        MyCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Edit, cancel and page change only move the grid's state and rebind; none of them changes
    ''' data.
    ''' </summary>
    Sub Dg_Edit(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        DgSuper.EditItemIndex = e.Item.ItemIndex
        GetGd()
    End Sub
    Sub Dg_Cancel(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        DgSuper.EditItemIndex = -1
        GetGd()
    End Sub
    ''' <summary>
    ''' The grid's update command deletes the admin whose key DataKeys holds at the clicked row's
    ''' index within the current page; it does not save any edits.
    ''' </summary>
    Sub Dg_Update(ByVal sender As Object, ByVal e As DataGridCommandEventArgs)
        SqlTxt = "Delete * From AdminInfor Where AdminId=?"
        Dim MyCmd As OleDbCommand = MidForm.AddCmd(SqlTxt)
        MyCmd.Parameters.AddWithValue("?", DgSuper.DataKeys(e.Item.ItemIndex))
        MyCmd.ExecuteNonQuery()
        MyCmd.Connection.Close()
        MyCmd.Dispose()
    End Sub
    Sub PageChange(ByVal sender As Object, ByVal e As DataGridPageChangedEventArgs)
        DgSuper.CurrentPageIndex = e.NewPageIndex
        GetGd()
    End Sub
End Class
