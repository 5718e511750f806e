<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamScoreShow.vb" Inherits="PriteTec.ExamScoreShow" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试卷回顾</title>
<script src="/js/sky.js"></script>
<style>
.SkyDivLeft { float: left; width: 14px; height: 14px; margin: 2px; border: 1px solid #000000; }
.showImages { max-width: 400px; }
.skyLog1 { background-color: #CCFFCC; }
.skyLog0 { background-color: #FFCCCC; }
</style>
</head>
<body>
<form id="Form1">
<h3 align="center"><asp:Literal id="LiteralTitle" runat="server"></asp:Literal></h3>
<table width="100%" border="1" cellpadding="3" cellspacing="0">
<tr><td>学期：<asp:Literal id="Literalterm" runat="server"></asp:Literal></td>
<td>院系：<asp:Literal id="LiteralYx" runat="server"></asp:Literal></td>
<td>班级：<asp:Literal id="LiteralClass" runat="server"></asp:Literal></td>
<td>课程：<asp:Literal id="LiteralCourse" runat="server"></asp:Literal></td></tr>
<tr><td>试卷类型：<asp:Literal id="LiteralType" runat="server"></asp:Literal></td>
<td>难度：<asp:Literal id="LiteralGrade" runat="server"></asp:Literal></td>
<td>考试时间：<asp:Literal id="LiteralTime" runat="server"></asp:Literal></td>
<td>总分：<asp:Literal id="LiteralScore" runat="server"></asp:Literal></td></tr>
<tr><td colspan="4">开放时间：<asp:Literal id="LiteralSTime" runat="server"></asp:Literal> 至 <asp:Literal id="LiteralETime" runat="server"></asp:Literal></td></tr>
</table>
<table width="100%" border="0" cellpadding="3">
<tr><td valign="top" width="160">题目：<br><asp:Literal id="LiteralNav" runat="server"></asp:Literal></td>
<td valign="top"><asp:Literal id="LiteralContext" runat="server"></asp:Literal></td></tr>
</table>
<asp:Literal id="LiteralHide" runat="server"></asp:Literal>
<asp:Literal id="LiteralBtn" runat="server"></asp:Literal>
</form>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</body>
</html>
