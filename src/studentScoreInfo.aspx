<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="studentScoreInfo.aspx.vb" Inherits="PriteTec.studentScoreInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>成绩详细信息</title>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>成绩详细信息</h3>
<table width="95%" border="1" cellpadding="3" style="border-collapse:collapse">
<tr><td width="15%">课程编号</td><td id="TdCID"><asp:Literal id="Literalc1" runat="server"></asp:Literal></td></tr>
<tr><td>课程名称</td><td id="TdCName"><asp:Literal id="Literalc2" runat="server"></asp:Literal></td></tr>
<tr><td>学生学号</td><td id="TdUserID"><asp:Literal id="LiteralStudent1" runat="server"></asp:Literal></td></tr>
<tr><td>学生姓名</td><td id="TdUserName"><asp:Literal id="LiteralStudent2" runat="server"></asp:Literal></td></tr>
<tr><td>学期</td><td id="TdTerm"><asp:Literal id="LiteralTerm" runat="server"></asp:Literal></td></tr>
<tr><td>院系</td><td id="TdDepart"><asp:Literal id="Literalyx" runat="server"></asp:Literal></td></tr>
<tr><td>班级</td><td id="TdClass"><asp:Literal id="LiteralClass" runat="server"></asp:Literal></td></tr>
<tr><td>教师</td><td id="TdTeacher"><asp:Literal id="LiteralTeacher" runat="server"></asp:Literal></td></tr>
<tr><td>平时成绩</td><td><asp:Literal id="Literals1" runat="server"></asp:Literal></td></tr>
<tr><td>作业成绩</td><td><asp:Literal id="Literals2" runat="server"></asp:Literal></td></tr>
<tr><td>期中成绩</td><td><asp:Literal id="Literals3" runat="server"></asp:Literal></td></tr>
<tr><td>期末成绩</td><td><asp:Literal id="Literals4" runat="server"></asp:Literal></td></tr>
<tr><td>综合成绩</td><td><asp:Literal id="Literals5" runat="server"></asp:Literal></td></tr>
</table>
<p align="center"><a href="javascript:window.close();">关闭</a></p>
</form>
</body>
</html>
