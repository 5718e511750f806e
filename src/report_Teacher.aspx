<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="report_Teacher.aspx.vb" Inherits="PriteTec.report_Teacher" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教师报表</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:LinkButton id="LinkButton" runat="server" ToolTip="导出到Excel">教师报表</asp:LinkButton></h3>
<p>点击标题导出到Excel，点击列标题排序。</p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号" SortExpression="ID"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="教师编号" SortExpression="UserID"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="教师姓名" SortExpression="UserName"></asp:BoundColumn>
<asp:BoundColumn DataField="UserSex" HeaderText="性别" SortExpression="UserSex"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="所属专业" SortExpression="SkyClass"></asp:BoundColumn>
<asp:BoundColumn DataField="WorkZw" HeaderText="职务" SortExpression="WorkZw"></asp:BoundColumn>
<asp:BoundColumn DataField="UserTel" HeaderText="联系电话" SortExpression="UserTel"></asp:BoundColumn>
<asp:BoundColumn DataField="UserEmail" HeaderText="电子邮件" SortExpression="UserEmail"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
