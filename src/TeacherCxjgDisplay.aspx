<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherCxjgDisplay.aspx.vb" Inherits="PriteTec.TeacherCxjgDisplay" %>
<%@ Register TagPrefix="sky" Namespace="PriteTec" Assembly="PriteTec" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价详细信息</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>评价详细信息</h3>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="Info" HeaderText="评价内容"></asp:BoundColumn>
  <asp:BoundColumn DataField="Infovalue" HeaderText="分值"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<p><sky:GDIChart id="GDIChartImages" runat="server"></sky:GDIChart></p>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
