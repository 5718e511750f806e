<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="report_Course.aspx.vb" Inherits="PriteTec.report_Course" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程报表</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:LinkButton id="LinkButton" runat="server" ToolTip="导出到Excel">课程报表</asp:LinkButton></h3>
<p>点击标题导出到Excel，点击列标题排序。</p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号" SortExpression="ID"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCID" HeaderText="课程编号" SortExpression="SkyCID"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="课程名称" SortExpression="SkyCName"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCNote" HeaderText="课程说明" SortExpression="SkyCNote"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="任课教师" SortExpression="UserID"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTerm" HeaderText="学期" SortExpression="SkyTerm"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyDID" HeaderText="院系" SortExpression="SkyDID"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="班级" SortExpression="SkyClass"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
