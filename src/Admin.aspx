<%@ Page AutoEventWireup="false" ValidateRequest="false" Inherits="WELNEFEN.admin" %>
<html>
<head><meta charset="utf-8"><title>留言簿管理</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="LbAdminHead" runat="server" />
<asp:Panel id="PnLogin" runat="server">
管理ID：<asp:TextBox id="TxtAdminId" runat="server" />
<asp:RequiredFieldValidator id="Rfv01" runat="server" ControlToValidate="TxtAdminId" ErrorMessage="请填写管理ID" /><br>
管理密码：<asp:TextBox id="TxtAdminPwd" runat="server" TextMode="Password" />
<asp:RequiredFieldValidator id="Rfv02" runat="server" ControlToValidate="TxtAdminPwd" ErrorMessage="请填写管理密码" /><br>
<asp:Button id="BtLoginOk" runat="server" Text="登陆" />
</asp:Panel>
<asp:Panel id="PnAdmin" runat="server" Visible="false">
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
 <asp:RequiredFieldValidator id="RequiredFieldValidator5" runat="server" ControlToValidate="TxtSiteUrl" ErrorMessage="请填写站点地址">*</asp:RequiredFieldValidator></td></tr>
<tr><td>站点简介：</td><td><asp:TextBox id="TxtSiteInfor" runat="server" TextMode="MultiLine" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator6" runat="server" ControlToValidate="TxtSiteInfor" ErrorMessage="请填写站点简介">*</asp:RequiredFieldValidator></td></tr>
<tr><td>每页条数：</td><td><asp:TextBox id="TxtPageSize" runat="server" />
 <asp:RequiredFieldValidator id="RfvSize" runat="server" ControlToValidate="TxtPageSize" ErrorMessage="请填写每页条数">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="RfvSizeNum" runat="server" ControlToValidate="TxtPageSize" ValidationExpression="\d{1,4}" ErrorMessage="每页条数只能是数字">*</asp:RegularExpressionValidator></td></tr>
<tr><td>站内公告：</td><td><asp:TextBox id="TxtNote" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td>站头模板：</td><td><asp:TextBox id="TxtTopHtml" runat="server" TextMode="MultiLine" Rows="8" Columns="80" /></td></tr>
<tr><td>站尾模板：</td><td><asp:TextBox id="TxtBtmHtml" runat="server" TextMode="MultiLine" Rows="4" Columns="80" /></td></tr>
</table>
<asp:Button id="BtOk" runat="server" Text="修改" />
<asp:ValidationSummary id="ValidationSummary1" runat="server" />
</asp:Panel>
<asp:Panel id="PnSuper" runat="server" Visible="false">
<asp:DataGrid id="DgSuper" runat="server" DataKeyField="AdminId" AutoGenerateColumns="false" AllowPaging="true"
 OnEditCommand="Dg_Edit" OnCancelCommand="Dg_Cancel" OnUpdateCommand="Dg_Update" OnPageIndexChanged="PageChange">
<PagerStyle Mode="NumericPages" />
<Columns>
<asp:BoundColumn DataField="AdminId" HeaderText="管理ID" ReadOnly="true" />
<asp:BoundColumn DataField="AdminSiteName" HeaderText="站点名称" />
<asp:BoundColumn DataField="AdminSiteUrl" HeaderText="站点地址" />
<asp:BoundColumn DataField="AdminEmail" HeaderText="管理邮箱" />
<asp:EditCommandColumn EditText="编辑" UpdateText="删除" CancelText="取消" />
</Columns>
</asp:DataGrid>
</asp:Panel>
</form>
</body>
</html>
