<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="PjList.2.aspx.vb" Inherits="PriteTec.NewsList" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>系统公告</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">系统公告</asp:Literal></h3>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" ShowHeader="False">
<Columns>
  <asp:HyperLinkColumn DataTextField="SkyName" DataNavigateUrlField="ID" DataNavigateUrlFormatString="/admin/news/DisplayInfo.aspx?ID={0}"></asp:HyperLinkColumn>
  <asp:BoundColumn DataField="SkyTime"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
