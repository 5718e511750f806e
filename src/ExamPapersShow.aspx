<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamPapersShow.aspx.vb" Inherits="PriteTec.ExamPapersShow" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>在线考试</title>
<script src="/js/sky.js"></script>
<style>
.SkyDivLeft { float: left; width: 14px; height: 14px; margin: 2px; border: 1px solid #000000; }
.showImages { max-width: 400px; }
</style>
<script>
// 提交试卷 (btnSaveExam)
function SkySaveExamDB() { return confirm("确定提交试卷吗？提交后不能再修改答案！"); }
// 剩余时间 (span "clock", HH:MM:SS:00) counts down; at 0 the paper is handed in.
var skyLeft = -1;
function skyClock() {
  var c = document.getElementById("clock");
  if (!c) return;
  if (skyLeft < 0) { var p = c.innerHTML.split(":"); skyLeft = p[0] * 3600 + p[1] * 60 + p[2] * 1; }
  if (skyLeft <= 0) { alert("考试时间到，系统将自动提交试卷！"); document.getElementById("SkyExamForm").submit(); return; }
  skyLeft--;
  var h = Math.floor(skyLeft / 3600), m = Math.floor(skyLeft % 3600 / 60), s = skyLeft % 60;
  c.innerHTML = (h < 10 ? "0" : "") + h + ":" + (m < 10 ? "0" : "") + m + ":" + (s < 10 ? "0" : "") + s + ":00";
  setTimeout(skyClock, 1000);
}
</script>
</head>
<body onload="skyClock();">
<form id="SkyExamForm" method="post" action="ExamFinshShowInfo.aspx">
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
<tr><td colspan="2">开放时间：<asp:Literal id="LiteralSTime" runat="server"></asp:Literal> 至 <asp:Literal id="LiteralETime" runat="server"></asp:Literal></td>
<td colspan="2">本次开始：<span id="SkyDivStime"><asp:Literal id="LiteralDivStime" runat="server"></asp:Literal></span>
 截止：<span id="SkyDivEtime"><asp:Literal id="LiteralDivEtime" runat="server"></asp:Literal></span>
 剩余时间：<asp:Literal id="LiteralDivSytime" runat="server"></asp:Literal></td></tr>
</table>
<table width="100%" border="0" cellpadding="3">
<tr><td valign="top" width="160">答题情况：<br><asp:Literal id="LiteralNav" runat="server"></asp:Literal></td>
<td valign="top"><asp:Literal id="LiteralContext" runat="server"></asp:Literal></td></tr>
</table>
<asp:Literal id="LiteralHide" runat="server"></asp:Literal>
<p align="center"><asp:Literal id="LiteralBtn" runat="server"></asp:Literal></p>
</form>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</body>
</html>
