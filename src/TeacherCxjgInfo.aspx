<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherCxjgInfo.aspx.vb" Inherits="PriteTec.TeacherCxjgInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价结果</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程评价结果</asp:Literal></h3>
<table border="1" cellpadding="4" cellspacing="0">
<tr><td>课程编号</td><td><asp:Literal id="Literal1" runat="server"></asp:Literal></td><td>课程名称</td><td><asp:Literal id="Literal2" runat="server"></asp:Literal></td></tr>
<tr><td>教师编号</td><td><asp:Literal id="Literal3" runat="server"></asp:Literal></td><td>任课教师</td><td><asp:Literal id="Literal8" runat="server"></asp:Literal></td></tr>
<tr><td>学期</td><td><asp:Literal id="Literal4" runat="server"></asp:Literal></td><td>院系</td><td><asp:Literal id="Literal5" runat="server"></asp:Literal></td></tr>
<tr><td>班级</td><td><asp:Literal id="Literal6" runat="server"></asp:Literal></td><td>教室</td><td><asp:Literal id="Literal7" runat="server"></asp:Literal></td></tr>
<tr><th colspan="4">学生评价</th></tr>
<tr><td>总分</td><td><span id="StudentTotal"><asp:Literal id="Literal9" runat="server"></asp:Literal></span></td><td>人数</td><td><span id="StudentCount"><asp:Literal id="Literal10" runat="server"></asp:Literal></span></td></tr>
<tr><td>平均分</td><td><span id="StudentAverage"><asp:Literal id="Literal11" runat="server"></asp:Literal></span></td><td>等级</td><td><span id="StudentGrade"><asp:Literal id="Literal12" runat="server"></asp:Literal></span></td></tr>
<tr><td>说明</td><td><asp:Literal id="Literal13" runat="server"></asp:Literal></td><td colspan="2"><asp:Literal id="Literal14" runat="server"></asp:Literal></td></tr>
<tr><th colspan="4">教师评价</th></tr>
<tr><td>总分</td><td><span id="TeacherTotal"><asp:Literal id="Literal16" runat="server"></asp:Literal></span></td><td>人数</td><td><span id="TeacherCount"><asp:Literal id="Literal17" runat="server"></asp:Literal></span></td></tr>
<tr><td>平均分</td><td><span id="TeacherAverage"><asp:Literal id="Literal18" runat="server"></asp:Literal></span></td><td>等级</td><td><span id="TeacherGrade"><asp:Literal id="Literal19" runat="server"></asp:Literal></span></td></tr>
<tr><td>说明</td><td><asp:Literal id="Literal20" runat="server"></asp:Literal></td><td colspan="2"><asp:Literal id="Literal21" runat="server"></asp:Literal></td></tr>
</table>
<p><asp:HyperLink id="HyperLink1" runat="server">查看全部评价记录</asp:HyperLink></p>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
