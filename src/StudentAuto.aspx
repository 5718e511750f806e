<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="StudentAuto.aspx.vb" Inherits="PriteTec.Admin_StudentAuto" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>批量增加学生</title>
<script src="/js/sky.js"></script>
<script>
function SkyStudent() {
  if (document.getElementById("DrpBj").value == "0") { alert("请选择院系和班级！"); return false; }
  var s = document.getElementById("TxtSNum").value, e = document.getElementById("TxtENum").value;
  if (s == "" || e == "" || isNaN(s) || isNaN(e) || parseInt(s) > parseInt(e)) { alert("起止序号必须是数字，且起始不大于结束！"); return false; }
  return confirm("每个班级只能批量增加一次，确定增加吗？");
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>批量增加学生</h3>
<table border="0" cellpadding="3">
<tr><td>院系</td><td><asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级</td><td><asp:DropDownList id="DrpBj" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>学号前缀</td><td><asp:TextBox id="TxtAddNum" runat="server"></asp:TextBox></td></tr>
<tr><td>起始序号</td><td><asp:TextBox id="TxtSNum" runat="server">1</asp:TextBox></td></tr>
<tr><td>结束序号</td><td><asp:TextBox id="TxtENum" runat="server"></asp:TextBox></td></tr>
<tr><td>学制</td><td><asp:TextBox id="TxtXZ" runat="server"></asp:TextBox></td></tr>
<tr><td>学历</td><td><asp:TextBox id="TxtXL" runat="server"></asp:TextBox></td></tr>
<tr><td>民族</td><td><asp:TextBox id="TxtMZ" runat="server"></asp:TextBox></td></tr>
<tr><td>入学时间</td><td><asp:TextBox id="TxtInDate" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="批量增加"></asp:Button></td></tr>
</table>
<p>学号 = 学号前缀 + 两位序号；密码、姓名与学号相同。</p>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
