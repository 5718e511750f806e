<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Index.aspx.vb" Inherits="PriteTec.Index1" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教务管理系统</title></head>
<body>
<form id="Form1" method="post" runat="server">
<div align="center">
<asp:Literal id="LiteralIMG" runat="server"></asp:Literal>
<h2><asp:Literal id="LiteralTitle" runat="server"></asp:Literal></h2>
<p><a href="admin/skyLogin.aspx">登录</a></p>
<asp:Literal id="LiteralBQ" runat="server"></asp:Literal>
</div>
</form>
</body>
</html>
