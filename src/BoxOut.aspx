<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BoxOut.aspx.vb" Inherits="PriteTec.BoxOut" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>站内信件</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">站内信件</asp:Literal>：<asp:Literal id="LiteralInfo" runat="server"></asp:Literal></h3>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><a href="BoxOut.aspx?para=in">收件箱</a> <a href="BoxOut.aspx">发件箱</a></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:HyperLinkColumn DataTextField="SkyName" DataNavigateUrlField="ID" DataNavigateUrlFormatString="DisplayEmail.aspx?ID={0}" HeaderText="标题"></asp:HyperLinkColumn>
<asp:BoundColumn DataField="SkyRead" HeaderText="状态"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyFrom" HeaderText="发件人"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTo" HeaderText="收件人"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTime" HeaderText="时间"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
