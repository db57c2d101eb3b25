<%@ Page AutoEventWireup="false" Inherits="WELNEFEN.WebForm1" %>
<html>
<head><meta charset="utf-8"><title>留言簿</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="LbPageHead" runat="server" />
<asp:Label id="LbPageBody" runat="server" />
<asp:Label id="LbPageBtm" runat="server" />
</form>
</body>
</html>
