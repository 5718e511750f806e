<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ScoreAdmin_ScoreAn.aspx.vb" Inherits="PriteTec.ScoreAdmin_ScoreAn" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>成绩分析</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">成绩分析</asp:Literal></h3>
<table width="90%" border="0" cellpadding="3">
<tr><td>课程编号：<asp:Literal id="LiteralNum" runat="server"></asp:Literal></td>
<td>课程名称：<asp:Literal id="LiteralfName" runat="server"></asp:Literal></td>
<td>教师：<asp:Literal id="LiteralTeacher" runat="server"></asp:Literal></td></tr>
<tr><td>学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal></td>
<td>院系：<asp:Literal id="LiteralYx" runat="server"></asp:Literal></td>
<td>班级：<asp:Literal id="LiteralClass" runat="server"></asp:Literal></td></tr>
</table>
<table width="90%" border="1" cellpadding="3" style="border-collapse:collapse">
<tr><td width="20%">总人数</td><td id="TdAll"><asp:Literal id="LTall" runat="server"></asp:Literal></td></tr>
<tr><td>总分</td><td id="TdSum"><asp:Literal id="LTZF" runat="server"></asp:Literal></td></tr>
<tr><td>平均分</td><td id="TdAvg"><asp:Literal id="LTPJ" runat="server"></asp:Literal></td></tr>
<tr><td>最高分</td><td id="TdMax"><asp:Literal id="LtZG" runat="server"></asp:Literal></td></tr>
<tr><td>最低分</td><td id="TdMin"><asp:Literal id="LTZD" runat="server"></asp:Literal></td></tr>
<tr><td>平均分以上</td><td id="TdAbove"><asp:Literal id="LTJFS" runat="server"></asp:Literal></td></tr>
<tr><td>平均分及以下</td><td id="TdBelow"><asp:Literal id="LTJFX" runat="server"></asp:Literal></td></tr>
<tr><td>全部</td><td><asp:Literal id="L1" runat="server"></asp:Literal></td></tr>
<tr><td>90-100分</td><td><asp:Literal id="L2" runat="server"></asp:Literal></td></tr>
<tr><td>80-89分</td><td><asp:Literal id="L3" runat="server"></asp:Literal></td></tr>
<tr><td>70-79分</td><td><asp:Literal id="L4" runat="server"></asp:Literal></td></tr>
<tr><td>60-69分</td><td><asp:Literal id="L5" runat="server"></asp:Literal></td></tr>
<tr><td>0-59分</td><td><asp:Literal id="L6" runat="server"></asp:Literal></td></tr>
</table>
<p>分析时间：<asp:Literal id="LitNow" runat="server"></asp:Literal></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
