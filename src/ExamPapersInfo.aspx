<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamPapersInfo.aspx.vb" Inherits="PriteTec.ExamPapersInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试卷信息</title>
<script src="/js/sky.js"></script>
<script>
function SkyValue(id) { return document.getElementById(id).value.replace(/^\s+|\s+$/g, ""); }
function SkyIsNum(id) { return /^\d+$/.test(SkyValue(id)); }
// 按每题自身分数计分时，不需要填写各类题的分数
function SkyChangeInfo(chk) {
  for (var i = 1; i <= 5; i++) document.getElementById("TxtCorse" + i).disabled = chk.checked;
}
// 题目数量改变后，原来选定的试题作废，保存时重新随机抽取
function SkyChangeTxtInfo(i) { document.getElementById("TxtInfoNum" + i).value = ""; }
// 在弹出窗口中从题库选择某类试题
function SkySelectData(i) {
  var sort = SkyValue("DrpExamSort");
  if (sort == "0") { alert("请先选择题库子分类！"); return; }
  window.open("ExamDataInfoSelect.aspx?A=" + sort + "&B=" + SkyValue("TxtContextNum" + i) + "&C=" + i + "&D=" + SkyValue("TxtInfoNum" + i).split("*").join(","),
    "SkySelect", "width=600,height=480,scrollbars=yes");
}
function SkyDataSaveChange() {
  if (SkyValue("TxtPapersName") == "") { alert("请输入试卷名称！"); return false; }
  if (!SkyIsNum("TxtNeedTime")) { alert("考试时长必须是数字！"); return false; }
  var chk = document.getElementById("ChkDefaultScore").checked;
  for (var i = 1; i <= 5; i++) {
    if (!SkyIsNum("TxtContextNum" + i)) { alert("题目数量必须是数字！"); return false; }
    if (!chk && !SkyIsNum("TxtCorse" + i)) { alert("每题分数必须是数字！"); return false; }
  }
  return true;
}
function SkyDataSave() {
  if (SkyValue("DrpExamSort") == "0") { alert("请选择题库子分类，大类不接受输入！"); return false; }
  if (SkyValue("DrpCourse") == "0") { alert("请选择课程！"); return false; }
  return SkyDataSaveChange();
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table align="center" width="90%" border="1" cellpadding="4" cellspacing="0">
<tr><td colspan="2" align="center"><b>试卷信息</b></td></tr>
<tr><td width="20%">试卷名称</td><td><asp:TextBox id="TxtPapersName" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td>学期</td><td><asp:DropDownList id="DrpTerm" runat="server"></asp:DropDownList><asp:DropDownList id="DropTerm" runat="server" Visible="false"></asp:DropDownList></td></tr>
<tr><td>试卷类型</td><td><asp:DropDownList id="DrpExamType" runat="server" AutoPostBack="true"></asp:DropDownList>
<asp:CheckBox id="ChkIsAudate" runat="server" Text="自动升级"></asp:CheckBox></td></tr>
<tr><td>课程</td><td><asp:DropDownList id="DrpYx" runat="server" AutoPostBack="true"></asp:DropDownList>
<asp:DropDownList id="DrpBj" runat="server" AutoPostBack="true"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpCourse" runat="server"><asp:ListItem Value="0">请选择课程</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>题库分类</td><td><asp:DropDownList id="DrpExamSort" runat="server"></asp:DropDownList></td></tr>
<tr><td>难度</td><td><asp:DropDownList id="DrpExamGrade" runat="server"></asp:DropDownList></td></tr>
<tr><td>考试时间</td><td><asp:TextBox id="TxtSTime" runat="server"></asp:TextBox> 至 <asp:TextBox id="TxtETime" runat="server"></asp:TextBox>
　时长 <asp:TextBox id="TxtNeedTime" runat="server" Columns="4" Text="60"></asp:TextBox> 分钟</td></tr>
<tr><td>题目</td><td><table border="1" cellpadding="3" cellspacing="0">
<tr><td>类型</td><td>数量</td><td>每题分数</td><td>指定试题（不指定则随机抽取）</td></tr>
<tr><td>填空题</td><td><asp:TextBox id="TxtContextNum1" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><asp:TextBox id="TxtCorse1" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><input type="button" value="选题" onclick="SkySelectData(1);"><asp:TextBox id="TxtInfoNum1" runat="server"></asp:TextBox></td></tr>
<tr><td>单选题</td><td><asp:TextBox id="TxtContextNum2" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><asp:TextBox id="TxtCorse2" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><input type="button" value="选题" onclick="SkySelectData(2);"><asp:TextBox id="TxtInfoNum2" runat="server"></asp:TextBox></td></tr>
<tr><td>多选题</td><td><asp:TextBox id="TxtContextNum3" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><asp:TextBox id="TxtCorse3" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><input type="button" value="选题" onclick="SkySelectData(3);"><asp:TextBox id="TxtInfoNum3" runat="server"></asp:TextBox></td></tr>
<tr><td>判断题</td><td><asp:TextBox id="TxtContextNum4" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><asp:TextBox id="TxtCorse4" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><input type="button" value="选题" onclick="SkySelectData(4);"><asp:TextBox id="TxtInfoNum4" runat="server"></asp:TextBox></td></tr>
<tr><td>问答题</td><td><asp:TextBox id="TxtContextNum5" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><asp:TextBox id="TxtCorse5" runat="server" Columns="4" Text="0"></asp:TextBox></td>
<td><input type="button" value="选题" onclick="SkySelectData(5);"><asp:TextBox id="TxtInfoNum5" runat="server"></asp:TextBox></td></tr>
</table>
<asp:CheckBox id="ChkDefaultScore" runat="server" Text="按每题自身的分数计分"></asp:CheckBox><asp:TextBox id="TxtCorse" runat="server" Visible="false"></asp:TextBox></td></tr>
<tr><td>总分</td><td><asp:TextBox id="TxtScore" runat="server" ReadOnly="true" Columns="6"></asp:TextBox></td></tr>
<tr><td colspan="2" align="center"><asp:Button id="BtnSave" runat="server" Text="保存"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
