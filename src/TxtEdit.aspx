<%@ Page AutoEventWireup="false" Inherits="WELNEFEN.TxtEdit" %>
<html>
<head><meta charset="utf-8"><title>留言</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Panel id="PnEdit" runat="server">
<table>
<tr><td>姓名：</td><td><asp:TextBox id="TxtWriter" runat="server" />
 <asp:RequiredFieldValidator id="RfvWriter" runat="server" ControlToValidate="TxtWriter" ErrorMessage="请填写姓名">*</asp:RequiredFieldValidator></td></tr>
<tr><td>邮箱：</td><td><asp:TextBox id="TxtUserEmail" runat="server" /></td></tr>
<tr><td>QQ：</td><td><asp:TextBox id="TxtUserQQ" runat="server" /></td></tr>
<tr><td>主页：</td><td><asp:TextBox id="TxtUserHomePage" runat="server" /></td></tr>
<tr><td>头像：</td><td><asp:RadioButtonList id="LstFace" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Value="img/face1.gif" Text="&lt;img src=img/face1.gif&gt;" Selected="True" />
<asp:ListItem Value="img/face2.gif" Text="&lt;img src=img/face2.gif&gt;" />
<asp:ListItem Value="img/face3.gif" Text="&lt;img src=img/face3.gif&gt;" />
</asp:RadioButtonList></td></tr>
<tr><td>主题：</td><td><asp:TextBox id="TxtSubject" runat="server" /></td></tr>
<tr><td>内容：</td><td><asp:TextBox id="TxtContent" runat="server" TextMode="MultiLine" Rows="6" Columns="60" />
 <asp:RequiredFieldValidator id="RfvContent" runat="server" ControlToValidate="TxtContent" ErrorMessage="请填写内容">*</asp:RequiredFieldValidator></td></tr>
<tr><td></td><td><asp:CheckBox id="ChkHide" runat="server" Text="只有版主可以看到" /></td></tr>
</table>
<asp:Button id="BtOk" runat="server" Text="提交" />
</asp:Panel>
</form>
</body>
</html>
