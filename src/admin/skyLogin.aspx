<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="skyLogin.aspx.vb" Inherits="PriteTec.SkyLogin" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>用户登录</title></head>
<body>
<form id="Form1" method="post" runat="server">
<table align="center" border="0" cellpadding="4">
<tr><td colspan="2" align="center"><b>用户登录</b></td></tr>
<tr><td>身份</td><td><asp:RadioButtonList id="RadUserType" runat="server" RepeatDirection="Horizontal">
  <asp:ListItem Value="1" Selected="True">学生</asp:ListItem>
  <asp:ListItem Value="2">教师</asp:ListItem>
  <asp:ListItem Value="3">管理员</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr><td>用户名</td><td><asp:TextBox id="TxtUser" runat="server"></asp:TextBox></td></tr>
<tr><td>密码</td><td><asp:TextBox id="TxtPwd" runat="server" TextMode="Password"></asp:TextBox></td></tr>
<tr><td colspan="2" align="center"><asp:Button id="BtnLogin" runat="server" Text="登录"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
