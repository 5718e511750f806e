<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DocumentLeft.aspx.vb" Inherits="PriteTec.DocumentLeft" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>文档管理</title>
<asp:Literal id="LiteralCss" runat="server"></asp:Literal>
<script src="/js/dtree.js"></script>
</head>
<body>
<table width="100%" border="0" cellpadding="3"><tr>
<td width="180" valign="top"><b>文档目录</b>
<asp:Literal id="Literal1" runat="server"></asp:Literal></td>
<td valign="top"><iframe name="maininfo" src="DocumentListT.aspx" width="100%" height="560" frameborder="0"></iframe></td>
</tr></table>
</body>
</html>
