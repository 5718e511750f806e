<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_TopEdit.aspx.vb" Inherits="PriteTec.Admin_TopEdit" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>顶部设置</title>
<script>
function Jslanvevan() {
  return confirm("确定修改后台顶部与底部设置吗？");
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>顶部设置</h3>
<table border="0" cellpadding="3">
<tr><td>标志图片</td><td><asp:TextBox id="TextBox1" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr><td>链接地址</td><td><asp:TextBox id="TextBox2" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr><td>标题</td><td><asp:TextBox id="TextBox3" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr><td>底部信息</td><td><asp:TextBox id="TextBox4" runat="server" TextMode="MultiLine" Rows="5" Columns="60"></asp:TextBox></td></tr>
<tr><td>帮助信息</td><td><asp:TextBox id="TextBox5" runat="server" TextMode="MultiLine" Rows="5" Columns="60"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnModify" runat="server" Text="确认修改"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
