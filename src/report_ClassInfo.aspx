<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="report_ClassInfo.aspx.vb" Inherits="PriteTec.report_ClassInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>学生花名册</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:LinkButton id="LinkButton" runat="server" ToolTip="导出到Excel"></asp:LinkButton></h3>
<p>点击标题导出到Excel，点击列标题排序。 <a href="report_Class.aspx">返回班级名单</a></p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号" SortExpression="ID"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="学生学号" SortExpression="UserID"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="学生姓名" SortExpression="UserName"></asp:BoundColumn>
<asp:BoundColumn DataField="UserSex" HeaderText="性别" SortExpression="UserSex"></asp:BoundColumn>
<asp:BoundColumn DataField="UserAge" HeaderText="出生日期" SortExpression="UserAge"></asp:BoundColumn>
<asp:BoundColumn DataField="UserMZ" HeaderText="民族" SortExpression="UserMZ"></asp:BoundColumn>
<asp:BoundColumn DataField="UserTel" HeaderText="联系电话" SortExpression="UserTel"></asp:BoundColumn>
<asp:BoundColumn DataField="FamilyAddr" HeaderText="家庭住址" SortExpression="FamilyAddr"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
