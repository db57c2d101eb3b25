<%@ Page AutoEventWireup="false" ValidateRequest="false" Inherits="WELNEFEN.AdminMain" %>
<html>
<head><meta charset="utf-8"><title>留言簿管理</title></head>
<body>
<form id="Form1" method="post" runat="server">
<table width="100%"><tr>
<td valign="top" width="140">
<a href="AdminMain.aspx?act=Admin">处理帖子</a><br>
<a href="AdminMain.aspx?act=Modify">修改资料</a><br>
<a href="AdminMain.aspx?act=Style">站点模板</a><br>
<a href="AdminMain.aspx?act=Site">站点管理</a><br>
<a href="AdminMain.aspx?act=Mail">群发邮件</a><br>
<a href="AdminMain.aspx?act=UpDate">程序更新</a>
</td>
<td valign="top">
<asp:Panel id="PnModify" runat="server" Visible="false">
<table>
<tr><td>新密码（不改请留空）：</td><td><asp:TextBox id="TPwd" runat="server" TextMode="Password" /></td></tr>
<tr><td>重复新密码：</td><td><asp:TextBox id="TxtAdminPwd1" runat="server" TextMode="Password" />
 <asp:CompareValidator id="CompareValidator1" runat="server" ControlToValidate="TxtAdminPwd1" ControlToCompare="TPwd" ErrorMessage="两次输入的密码不一致">*</asp:CompareValidator></td></tr>
<tr><td>管理邮箱：</td><td><asp:TextBox id="TxtAdminEmail" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator7" runat="server" ControlToValidate="TxtAdminEmail" ErrorMessage="请填写管理邮箱">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TxtAdminEmail" ValidationExpression="\w+([-+.]\w+)*@\w+([-.]\w+)*\.?\w+" ErrorMessage="邮箱的格式不对">*</asp:RegularExpressionValidator></td></tr>
<tr><td>站点名称：</td><td><asp:TextBox id="TxtSiteName" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator4" runat="server" ControlToValidate="TxtSiteName" ErrorMessage="请填写站点名称">*</asp:RequiredFieldValidator></td></tr>
<tr><td>站点地址：</td><td><asp:TextBox id="TxtSiteUrl" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator5" runat="server" ControlToValidate="TxtSiteUrl" ErrorMessage="请填写站点地址">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="ReUrl" runat="server" ControlToValidate="TxtSiteUrl" ValidationExpression="([Hh][Tt][Tt][Pp][Ss]?://)?[\w\-]+(\.[\w\-]+)*(:\d+)?(/\S*)?" ErrorMessage="站点地址的格式不对">*</asp:RegularExpressionValidator></td></tr>
<tr><td>站点简介：</td><td><asp:TextBox id="TxtSiteInfor" runat="server" TextMode="MultiLine" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator6" runat="server" ControlToValidate="TxtSiteInfor" ErrorMessage="请填写站点简介">*</asp:RequiredFieldValidator></td></tr>
<tr><td>每页条数：</td><td><asp:TextBox id="TxtPageSize" runat="server" />
 <asp:RequiredFieldValidator id="RfvSize" runat="server" ControlToValidate="TxtPageSize" ErrorMessage="请填写每页条数">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="RfvSizeNum" runat="server" ControlToValidate="TxtPageSize" ValidationExpression="\d{1,4}" ErrorMessage="每页条数只能是数字">*</asp:RegularExpressionValidator></td></tr>
<tr><td>站内公告：</td><td><asp:TextBox id="TxtNote" runat="server" TextMode="MultiLine" /></td></tr>
</table>
<asp:Button id="BtOk" runat="server" Text="修改" />
<asp:ValidationSummary id="ValidationSummary1" runat="server" />
</asp:Panel>
<asp:Panel id="PnStyle" runat="server" Visible="false">
站头模板：<br><asp:TextBox id="TxtTopHtml" runat="server" TextMode="MultiLine" Rows="8" Columns="80" /><br>
帖子模板：<br><asp:TextBox id="TxtBody" runat="server" TextMode="MultiLine" Rows="8" Columns="80" /><br>
站尾模板：<br><asp:TextBox id="TxtBtmHtml" runat="server" TextMode="MultiLine" Rows="4" Columns="80" /><br>
<asp:Button id="BtStyle" runat="server" Text="修改" />
</asp:Panel>
<asp:Panel id="PnSite" runat="server" Visible="false">
<asp:DataGrid id="DgSuper" runat="server" DataKeyField="AdminId" AutoGenerateColumns="false" AllowPaging="true"
 OnEditCommand="Dg_Edit" OnCancelCommand="Dg_Cancel" OnUpdateCommand="Dg_Update" OnDeleteCommand="Dg_Del" OnPageIndexChanged="PageChange">
<PagerStyle Mode="NumericPages" />
<Columns>
<asp:BoundColumn DataField="AdminId" HeaderText="管理ID" ReadOnly="true" />
<asp:BoundColumn DataField="AdminPwd" HeaderText="管理密码" />
<asp:BoundColumn DataField="AdminSiteName" HeaderText="站点名称" />
<asp:BoundColumn DataField="AdminSiteUrl" HeaderText="站点地址" />
<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
</asp:Panel>
<asp:Panel id="PnMail" runat="server" Visible="false">
收信地址（留空则群发）：<asp:TextBox id="ToMail" runat="server" /><br>
群发给：<asp:RadioButtonList id="MailClass" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Value="Siter" Selected="True">所有站长</asp:ListItem>
<asp:ListItem Value="Writer">所有留言者</asp:ListItem>
</asp:RadioButtonList>
格式：<asp:RadioButtonList id="BodyFormat" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Selected="True">Html</asp:ListItem>
<asp:ListItem>Text</asp:ListItem>
</asp:RadioButtonList>
主题：<asp:TextBox id="Subject" runat="server" />
<asp:RequiredFieldValidator id="Requiredfieldvalidator9" runat="server" ControlToValidate="Subject" ErrorMessage="请填写主题">*</asp:RequiredFieldValidator><br>
内容：<br><asp:TextBox id="Content" runat="server" TextMode="MultiLine" Rows="8" Columns="80" />
<asp:RequiredFieldValidator id="Requiredfieldvalidator10" runat="server" ControlToValidate="Content" ErrorMessage="请填写内容">*</asp:RequiredFieldValidator><br>
<asp:ImageButton id="Imagebutton1" runat="server" ImageUrl="img/send.gif" AlternateText="发送" />
<asp:ValidationSummary id="Validationsummary2" runat="server" />
</asp:Panel>
</td>
</tr></table>
</form>
</body>
</html>
