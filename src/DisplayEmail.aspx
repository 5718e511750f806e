<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DisplayEmail.aspx.vb" Inherits="PriteTec.DisplayEmail" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>阅读信件</title></head>
<body>
<form id="Form1" method="post" runat="server">
<table border="0" cellpadding="3">
<tr><td>标题</td><td><asp:Literal id="Literal1" runat="server"></asp:Literal></td></tr>
<tr><td>时间</td><td><asp:Literal id="Literal2" runat="server"></asp:Literal></td></tr>
<tr><td>发件人</td><td><asp:Literal id="Literal3" runat="server"></asp:Literal></td></tr>
<tr><td>收件人</td><td><asp:Literal id="Literal4" runat="server"></asp:Literal></td></tr>
<tr><td>内容</td><td><asp:TextBox id="TxtInfo" runat="server" TextMode="MultiLine" Rows="10" Width="400" ReadOnly="True"></asp:TextBox></td></tr>
<tr><td></td><td><a href="javascript:history.back();">返回</a></td></tr>
</table>
</form>
</body>
</html>
