<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Exam_Score_Sort.aspx.vb" Inherits="PriteTec.ExamScoreSort" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试卷考试记录</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">试卷考试记录</asp:Literal></h3>
<table width="95%" border="1" cellpadding="3" cellspacing="0">
<tr><td>学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal></td><td>课程：<asp:Literal id="LiteralCourse" runat="server"></asp:Literal></td><td>教师：<asp:Literal id="LiteralTeacher" runat="server"></asp:Literal></td></tr>
<tr><td>院系：<asp:Literal id="LiteralDepartment" runat="server"></asp:Literal></td><td>班级：<asp:Literal id="LiteralClass" runat="server"></asp:Literal></td><td>班级人数：<asp:Literal id="LiteralNum" runat="server"></asp:Literal></td></tr>
</table>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<table width="95%" border="0" cellpadding="2"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton> <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton> <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
 <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
 <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
 <asp:BoundColumn DataField="PID" HeaderText="试卷"></asp:BoundColumn>
 <asp:BoundColumn DataField="PType" HeaderText="试卷类型"></asp:BoundColumn>
 <asp:BoundColumn DataField="UserID" HeaderText="学生"></asp:BoundColumn>
 <asp:BoundColumn DataField="LScore" HeaderText="得分"></asp:BoundColumn>
 <asp:BoundColumn DataField="LSysScore" HeaderText="总分"></asp:BoundColumn>
 <asp:BoundColumn DataField="LCount" HeaderText="题数"></asp:BoundColumn>
 <asp:BoundColumn DataField="STime" HeaderText="开始时间"></asp:BoundColumn>
 <asp:BoundColumn DataField="ETime" HeaderText="交卷时间"></asp:BoundColumn>
 <asp:HyperLinkColumn Text="详细信息" HeaderText="详细信息" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamScoreInfo.aspx?ID={0}"></asp:HyperLinkColumn>
 <asp:HyperLinkColumn Text="试卷回顾" HeaderText="试卷回顾" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamScoreShow.aspx?ID={0}"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
