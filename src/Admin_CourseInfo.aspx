<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_CourseInfo.aspx.vb" Inherits="PriteTec.Admin_CourseInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>开设课程</title>
<script src="/js/sky.js"></script>
<script>
function SkyCourse() {
  if (document.getElementById("DropTerm").value == "0") { alert("请选择学期！"); return false; }
  if (document.getElementById("TxtCName").value == "") { alert("请输入课程名称！"); return false; }
  var n = 0, boxes = document.getElementsByTagName("input");
  for (var i = 0; i < boxes.length; i++) if (boxes[i].type == "checkbox" && boxes[i].id.indexOf("ChkMain") == 0 && boxes[i].checked) n++;
  if (n != parseInt(document.getElementById("DrpHow").value, 10)) { alert("选择的课时数与节数不符！"); return false; }
  return true;
}
</script>
<style>.week td { height: 24px; white-space: nowrap; }</style>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>开设课程</h3>
<table border="0" cellpadding="3">
<tr><td>学期</td><td><asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList></td></tr>
<tr><td>教师院系</td><td><asp:DropDownList id="DrpYx" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
 教师 <asp:DropDownList id="DropTeacher" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择教师</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级院系</td><td><asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
 班级 <asp:DropDownList id="DrpBj" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>课程编号</td><td><asp:TextBox id="TxtAddNum" runat="server"></asp:TextBox></td></tr>
<tr><td>课程名称</td><td><asp:TextBox id="TxtCName" runat="server"></asp:TextBox></td></tr>
<tr><td>教室</td><td><asp:DropDownList id="DrpRoom" runat="server"></asp:DropDownList></td></tr>
<tr><td>开课周期</td><td><asp:DropDownList id="DrpSkyCType" runat="server">
  <asp:ListItem Value="0">全部学期</asp:ListItem>
  <asp:ListItem Value="1">单双周</asp:ListItem>
  <asp:ListItem Value="2">开课时间</asp:ListItem>
 </asp:DropDownList>
 <span id="SkyCWeekBox">开课周 <asp:DropDownList id="DrpSkyCWeek" runat="server">
  <asp:ListItem Value="0">单周</asp:ListItem>
  <asp:ListItem Value="1">双周</asp:ListItem>
 </asp:DropDownList></span></td></tr>
<tr id="SkyCDateBox"><td>开课时间</td><td><asp:TextBox id="TxtSkyCSDate" runat="server"></asp:TextBox> 至 <asp:TextBox id="TxtSkyCEDate" runat="server"></asp:TextBox></td></tr>
<tr><td>每周节数</td><td><asp:DropDownList id="DrpHow" runat="server" AutoPostBack="True"></asp:DropDownList> (选择节数即随机排课，也可在下表中手动选择)</td></tr>
<tr><td valign="top">上课时间</td><td><table border="0" cellpadding="0" cellspacing="0"><tr>
<td valign="top"><table class="week" border="0" cellpadding="0" cellspacing="0"><tr><td>星期一</td></tr><tr><td>星期二</td></tr><tr><td>星期三</td></tr><tr><td>星期四</td></tr><tr><td>星期五</td></tr><tr><td>星期六</td></tr><tr><td>星期日</td></tr></table></td>
<td valign="top"><asp:CheckBoxList id="ChkMain" runat="server" CssClass="week" RepeatColumns="8" RepeatDirection="Horizontal" CellPadding="0" CellSpacing="0"></asp:CheckBoxList></td>
</tr></table></td></tr>
<tr><td>备注</td><td><asp:TextBox id="TxtNote" runat="server" TextMode="MultiLine" Rows="3" Columns="40"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="确认开课"></asp:Button> <a href="Admin_Course.aspx">返回</a></td></tr>
</table>
<asp:Button id="BtnChange" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
<script>SkyCourseChange(document.getElementById("DrpSkyCType"));</script>
</form>
</body>
</html>
