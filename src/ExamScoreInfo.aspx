<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamScoreInfo.aspx.vb" Inherits="PriteTec.ExamScoreInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>考试成绩详细信息</title>
<script src="/js/sky.js"></script>
</head>
<body>
<h3>考试成绩详细信息</h3>
<table width="90%" border="1" cellpadding="3" cellspacing="0">
<tr><td width="120">试卷</td><td><asp:Literal id="LiteralInfo" runat="server"></asp:Literal></td></tr>
<tr><td>学生</td><td><asp:Literal id="LiteralUserID" runat="server"></asp:Literal></td></tr>
<tr><td>题目数</td><td><asp:Literal id="LiteralSL" runat="server"></asp:Literal></td></tr>
<tr><td>试卷总分</td><td><asp:Literal id="LiteralZF" runat="server"></asp:Literal></td></tr>
<tr><td>得分</td><td><asp:Literal id="LiteralScore" runat="server"></asp:Literal></td></tr>
<tr><td>用时（分钟）</td><td><asp:Literal id="LiteralTime" runat="server"></asp:Literal></td></tr>
<tr><td>答对</td><td><asp:Literal id="LiteralTrueP" runat="server"></asp:Literal></td></tr>
<tr><td>答错</td><td><asp:Literal id="LiteralFalseP" runat="server"></asp:Literal></td></tr>
</table>
<div><asp:Literal id="LiteralSystemInfo" runat="server"></asp:Literal></div>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</body>
</html>
