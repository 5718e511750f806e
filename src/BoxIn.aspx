<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BoxIn.aspx.vb" Inherits="PriteTec.BoxIn" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>写信</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>写信</h3>
<table border="0" cellpadding="3">
<tr><td>收件人</td><td><asp:TextBox id="EasyMail_To" runat="server" Width="400"></asp:TextBox><br>（双击右边列表中的名字加入，多个收件人用逗号分开）</td>
<td rowspan="3" valign="top"><asp:ListBox id="ListUser" runat="server" Rows="12" Width="160"></asp:ListBox></td></tr>
<tr><td>标题</td><td><asp:TextBox id="TxtTitle" runat="server" Width="400"></asp:TextBox></td></tr>
<tr><td>内容</td><td><asp:TextBox id="TxtInfo" runat="server" TextMode="MultiLine" Rows="10" Width="400"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnSend" runat="server" Text="发送"></asp:Button>
 <a href="BoxOut.aspx?para=in">收件箱</a> <a href="BoxOut.aspx">发件箱</a></td></tr>
</table>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
