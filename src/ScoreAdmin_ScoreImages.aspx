<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ScoreAdmin_ScoreImages.aspx.vb" Inherits="PriteTec.ScoreAdmin_ScoreImages" %>
<%@ Register TagPrefix="sky" Namespace="PriteTec" Assembly="PriteTec" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程成绩图表</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程成绩图表</asp:Literal></h3>
<table width="90%" border="0" cellpadding="3">
<tr><td>课程编号：<asp:Literal id="LiteralNum" runat="server"></asp:Literal></td>
<td>课程名称：<asp:Literal id="LiteralfName" runat="server"></asp:Literal></td>
<td>教师：<asp:Literal id="LiteralTeacher" runat="server"></asp:Literal></td></tr>
<tr><td>学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal></td>
<td>院系：<asp:Literal id="LiteralYx" runat="server"></asp:Literal></td>
<td>班级：<asp:Literal id="LiteralClass" runat="server"></asp:Literal></td></tr>
</table>
<asp:Literal id="LiteralInfo" runat="server"></asp:Literal>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server" Visible="False"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server" Visible="False"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="序号" SortExpression="ID"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="班级编号"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="学生学号" SortExpression="UserID"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="学生姓名" SortExpression="UserName"></asp:BoundColumn>
<asp:BoundColumn DataField="ScorePs" HeaderText="平时成绩" SortExpression="ScorePs"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreZy" HeaderText="作业成绩" SortExpression="ScoreZy"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreQZ" HeaderText="期中成绩" SortExpression="ScoreQZ"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreQM" HeaderText="期末成绩" SortExpression="ScoreQM"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreZH" HeaderText="综合成绩" SortExpression="ScoreZH"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<div><sky:GDIChart id="GDIChartImages" runat="server"></sky:GDIChart></div>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
