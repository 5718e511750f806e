<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="skyDefault.aspx.vb" Inherits="PriteTec.SkyDefault" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教务管理系统</title></head>
<body>
<table width="100%" height="100%" border="0" cellpadding="4">
<tr><td colspan="2"><b><asp:Literal id="LiteralSchool" runat="server"></asp:Literal></b>
  &nbsp; <asp:Literal id="LiteralUser" runat="server"></asp:Literal>
  &nbsp; 当前学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal>
  &nbsp; <a href="/Admin_Exit.aspx" target="_top">退出系统</a></td></tr>
<tr><td width="180" valign="top"><asp:Literal id="LiteralMenu" runat="server"></asp:Literal></td>
<td valign="top"><iframe name="main" src="/admin/news/Admin_News.aspx" width="100%" height="600" frameborder="0"></iframe></td></tr>
</table>
</body>
</html>
