<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="EvaluationListManage.aspx.vb" Inherits="PriteTec.EvaluationListManage" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价指标</title>
<script src="/js/sky.js"></script>
<script>
// 选项分值对话框（EvaluationEvaluationStudentDetail.aspx）返回 "a#b#…"，写入 txtDefault
function SkyModalDialog() {
  var f = document.forms[0], t = f.drpDetailType;
  var url = "EvaluationEvaluationStudentDetail.aspx?ShowType=" + t.options[t.selectedIndex].value + "&DefaultValue=" + encodeURIComponent(f.txtDefault.value);
  if (window.showModalDialog) {
    var r = window.showModalDialog(url, "", "dialogWidth:420px;dialogHeight:420px");
    if (r) f.txtDefault.value = r;
  } else {
    // Without showModalDialog the dialog opens in a frame of this page; its returnValue is read when it loads.
    var fr = document.getElementById("SkyDetailFrame");
    fr.style.display = "block";
    fr.onload = function () { var r = fr.contentWindow.returnValue; if (r) { f.txtDefault.value = r; fr.style.display = "none"; } };
    fr.src = url;
  }
  return false;
}
function SkySubmit() {
  var f = document.forms[0];
  if (f.txtID.value == "" || f.txtName.value == "") { alert("请输入指标编号和指标名称！"); return false; }
  if (f.txtShowID.value == "" || isNaN(f.txtShowID.value)) { alert("排序需要是数字！"); return false; }
  if (f.txtDefault.value == "") { alert("请设置选项分值！"); return false; }
  if (f.txtMinValue.value == "" || isNaN(f.txtMinValue.value) || f.txtMaxValue.value == "" || isNaN(f.txtMaxValue.value)) { alert("最小值和最大值需要是数字！"); return false; }
  return true;
}
</script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="Literaltitle" runat="server">增加/修改评价指标</asp:Literal></h3>
<table>
<tr><td>课程类型</td><td><asp:DropDownList id="drpCourseType" runat="server"></asp:DropDownList></td></tr>
<tr><td>评价人</td><td><asp:DropDownList id="drpUserTypeID" runat="server">
  <asp:ListItem Value="1">学生</asp:ListItem>
  <asp:ListItem Value="2">教师</asp:ListItem>
</asp:DropDownList></td></tr>
<tr><td>指标分组</td><td><asp:DropDownList id="drpEvaluationGroupID" runat="server"></asp:DropDownList></td></tr>
<tr><td>指标编号</td><td><asp:TextBox id="txtID" runat="server"></asp:TextBox></td></tr>
<tr><td>指标名称</td><td><asp:TextBox id="txtName" runat="server"></asp:TextBox></td></tr>
<tr><td>说明</td><td><asp:TextBox id="txtInfo" runat="server" TextMode="MultiLine"></asp:TextBox></td></tr>
<tr><td>排序</td><td><asp:TextBox id="txtShowID" runat="server"></asp:TextBox></td></tr>
<tr><td>选项类型</td><td><asp:DropDownList id="drpDetailType" runat="server">
  <asp:ListItem Value="R">单选</asp:ListItem>
  <asp:ListItem Value="S">下拉选择</asp:ListItem>
  <asp:ListItem Value="T">文本输入</asp:ListItem>
</asp:DropDownList></td></tr>
<tr><td>选项分值</td><td><asp:TextBox id="txtDefault" runat="server"></asp:TextBox> <asp:Button id="btnEdit" runat="server" Text="设置"></asp:Button></td></tr>
<tr><td>最小值</td><td><asp:TextBox id="txtMinValue" runat="server"></asp:TextBox></td></tr>
<tr><td>最大值</td><td><asp:TextBox id="txtMaxValue" runat="server"></asp:TextBox></td></tr>
<tr><td colspan="2"><asp:Button id="btnSubmit" runat="server" Text="确认增加"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
<iframe id="SkyDetailFrame" style="display:none" width="420" height="420" frameborder="1"></iframe>
</form>
</body>
</html>
