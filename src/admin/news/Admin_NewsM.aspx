<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_NewsM.aspx.vb" Inherits="PriteTec.Admin_NewsM" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>系统公告</title>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LiteralTitle" runat="server">发布信息</asp:Literal></h3>
<table border="0" cellpadding="3">
<tr><td>标题</td><td><asp:TextBox id="TxtTitle" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr><td>内容</td><td><asp:TextBox id="TxtInfo" runat="server" TextMode="MultiLine" Rows="12" Columns="60"></asp:TextBox></td></tr>
<tr><td>发布人</td><td><asp:TextBox id="TxtUser" runat="server"></asp:TextBox></td></tr>
<tr><td>附件地址</td><td><asp:TextBox id="TxtNote" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnOpr" runat="server" Text="确认发布"></asp:Button> <a href="Admin_News.aspx">返回</a></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
