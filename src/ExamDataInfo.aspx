<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamDataInfo.aspx.vb" Inherits="PriteTec.ExamDataInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试题信息</title>
<script src="/js/sky.js"></script>
<script>
// 按试题类型（1 填空 2 单选 3 多选 4 判断 5 问答）显示答案的输入方式
function SkyDataInfoChange(drp) {
  var t = drp.value;
  var show = { RowChange: t == "1", RowRadio: t == "2", RowChk: t == "3", RowJudge: t == "4", RowValues: t != "4" };
  for (var id in show) document.getElementById(id).style.display = show[id] ? "" : "none";
  document.getElementById("LabValues").innerHTML = t == "1" ? "答案（每行一个空）" : (t == "5" ? "参考答案" : "选项（每行一个，依次为A、B、C…）");
}
function SkyDataSave() {
  if (document.getElementById("TxtName").value.replace(/\s/g, "") == "") { alert("请输入试题内容！"); return false; }
  if (document.getElementById("DrpExamSort").value == "0") { alert("请选择题库子分类，大类不接受输入！"); return false; }
  if (document.getElementById("DrpExamPoint").options.length == 0) { alert("请先增加知识点！"); return false; }
  return true;
}
window.onload = function () { SkyDataInfoChange(document.getElementById("DrpType")); };
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table align="center" width="90%" border="1" cellpadding="4" cellspacing="0">
<tr><td colspan="2" align="center"><b>试题信息</b> <a href="ExamData.aspx">返回试题列表</a></td></tr>
<tr><td width="20%">试题类型</td><td><asp:DropDownList id="DrpType" runat="server"></asp:DropDownList></td></tr>
<tr><td>题库分类</td><td><asp:DropDownList id="DrpExamSort" runat="server"></asp:DropDownList></td></tr>
<tr><td>知识点</td><td><asp:DropDownList id="DrpExamPoint" runat="server"></asp:DropDownList></td></tr>
<tr><td>难度</td><td><asp:DropDownList id="DrpExamGrade" runat="server"></asp:DropDownList></td></tr>
<tr><td>分数</td><td><asp:DropDownList id="DrpExamScore" runat="server"></asp:DropDownList></td></tr>
<tr><td>试题内容<br>（填空题用 {_} 表示空格）</td><td><asp:TextBox id="TxtName" runat="server" TextMode="MultiLine" Rows="4" Columns="60"></asp:TextBox></td></tr>
<tr><td>图片地址</td><td><asp:TextBox id="TxtImages" runat="server" Columns="60"></asp:TextBox></td></tr>
<tr id="RowValues"><td id="LabValues">选项/答案</td><td><asp:TextBox id="TxtValues" runat="server" TextMode="MultiLine" Rows="6" Columns="60"></asp:TextBox></td></tr>
<tr id="RowChange"><td>空格</td><td><asp:CheckBox id="ChkIsChange" runat="server" Text="各空答案可以交换位置"></asp:CheckBox></td></tr>
<tr id="RowRadio"><td>正确答案</td><td><asp:RadioButtonList id="AnswerRadio" runat="server" RepeatDirection="Horizontal">
  <asp:ListItem Value="A">A</asp:ListItem><asp:ListItem Value="B">B</asp:ListItem><asp:ListItem Value="C">C</asp:ListItem>
  <asp:ListItem Value="D">D</asp:ListItem><asp:ListItem Value="E">E</asp:ListItem><asp:ListItem Value="F">F</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr id="RowChk"><td>正确答案</td><td><asp:CheckBoxList id="AnswerChk" runat="server" RepeatDirection="Horizontal">
  <asp:ListItem Value="A">A</asp:ListItem><asp:ListItem Value="B">B</asp:ListItem><asp:ListItem Value="C">C</asp:ListItem>
  <asp:ListItem Value="D">D</asp:ListItem><asp:ListItem Value="E">E</asp:ListItem><asp:ListItem Value="F">F</asp:ListItem>
</asp:CheckBoxList></td></tr>
<tr id="RowJudge"><td>正确答案</td><td><asp:RadioButtonList id="AnswerJudge" runat="server" RepeatDirection="Horizontal">
  <asp:ListItem Value="1">正确</asp:ListItem><asp:ListItem Value="0">错误</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr><td colspan="2" align="center"><asp:Button id="BtnSave" runat="server" Text="保存"></asp:Button>
<asp:DropDownList id="DropDownList4" runat="server" Visible="false"></asp:DropDownList><asp:DropDownList id="DropDownList5" runat="server" Visible="false"></asp:DropDownList></td></tr>
</table>
<asp:Literal id="LiteralInfo" runat="server"></asp:Literal>
</form>
</body>
</html>
