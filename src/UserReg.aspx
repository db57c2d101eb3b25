<%@ Page AutoEventWireup="false" Inherits="WELNEFEN.WebForm2" %>
<html>
<head><meta charset="utf-8"><title>申请留言簿</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Panel id="PnReg" runat="server">
<table>
<tr><td>管理ID：</td><td><asp:TextBox id="TxtAdminId" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="TxtAdminId" ErrorMessage="请填写管理ID">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="ReAdminId" runat="server" ControlToValidate="TxtAdminId" ValidationExpression="\w{2,20}" ErrorMessage="管理ID只能是2到20个字母或数字">*</asp:RegularExpressionValidator></td></tr>
<tr><td>管理密码：</td><td><asp:TextBox id="TxtAdminPwd" runat="server" TextMode="Password" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator2" runat="server" ControlToValidate="TxtAdminPwd" ErrorMessage="请填写管理密码">*</asp:RequiredFieldValidator></td></tr>
<tr><td>重复密码：</td><td><asp:TextBox id="TxtAdminPwd1" runat="server" TextMode="Password" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator3" runat="server" ControlToValidate="TxtAdminPwd1" ErrorMessage="请重复管理密码">*</asp:RequiredFieldValidator>
 <asp:CompareValidator id="CompareValidator1" runat="server" ControlToValidate="TxtAdminPwd1" ControlToCompare="TxtAdminPwd" ErrorMessage="两次输入的密码不一致">*</asp:CompareValidator></td></tr>
<tr><td>站点名称：</td><td><asp:TextBox id="TxtSiteName" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator4" runat="server" ControlToValidate="TxtSiteName" ErrorMessage="请填写站点名称">*</asp:RequiredFieldValidator></td></tr>
<tr><td>站点地址：</td><td><asp:TextBox id="TxtSiteUrl" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator5" runat="server" ControlToValidate="TxtSiteUrl" ErrorMessage="请填写站点地址">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="ReUrl" runat="server" ControlToValidate="TxtSiteUrl" ValidationExpression="([Hh][Tt][Tt][Pp][Ss]?://)?[\w\-]+(\.[\w\-]+)*(:\d+)?(/\S*)?" ErrorMessage="站点地址的格式不对">*</asp:RegularExpressionValidator></td></tr>
<tr><td>站点简介：</td><td><asp:TextBox id="TxtSiteInfor" runat="server" TextMode="MultiLine" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator6" runat="server" ControlToValidate="TxtSiteInfor" ErrorMessage="请填写站点简介">*</asp:RequiredFieldValidator></td></tr>
<tr><td>管理邮箱：</td><td><asp:TextBox id="TxtAdminEmail" runat="server" />
 <asp:RequiredFieldValidator id="RequiredFieldValidator7" runat="server" ControlToValidate="TxtAdminEmail" ErrorMessage="请填写管理邮箱">*</asp:RequiredFieldValidator>
 <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="TxtAdminEmail" ValidationExpression="\w+([-+.]\w+)*@\w+([-.]\w+)*\.?\w+" ErrorMessage="邮箱的格式不对">*</asp:RegularExpressionValidator></td></tr>
</table>
<asp:Button id="BtOk" runat="server" Text="申请" />
<asp:ValidationSummary id="ValidationSummary1" runat="server" />
</asp:Panel>
<asp:Label id="LbRegOK" runat="server" Visible="false" />
</form>
</body>
</html>
