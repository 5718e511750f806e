<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_TeacherAuto.aspx.vb" Inherits="PriteTec.Admin_TeacherAuto" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>批量增加教师</title>
<script src="/js/sky.js"></script>
<script>
function SkyTeacher() {
  var s = document.getElementById("TxtSNum").value, e = document.getElementById("TxtENum").value;
  if (document.getElementById("TxtAddNum").value == "") { alert("请输入编号前缀！"); return false; }
  if (s == "" || e == "" || isNaN(s) || isNaN(e) || parseInt(s) > parseInt(e)) { alert("起止序号必须是数字，且起始不大于结束！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>批量增加教师</h3>
<table border="0" cellpadding="3">
<tr><td>院系</td><td><asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>所属专业</td><td><asp:TextBox id="TxtByxx" runat="server"></asp:TextBox></td></tr>
<tr><td>编号前缀</td><td><asp:TextBox id="TxtAddNum" runat="server"></asp:TextBox></td></tr>
<tr><td>起始序号</td><td><asp:TextBox id="TxtSNum" runat="server">1</asp:TextBox></td></tr>
<tr><td>结束序号</td><td><asp:TextBox id="TxtENum" runat="server"></asp:TextBox></td></tr>
<tr><td>学制</td><td><asp:TextBox id="TxtXZ" runat="server"></asp:TextBox></td></tr>
<tr><td>学历</td><td><asp:TextBox id="TxtXL" runat="server"></asp:TextBox></td></tr>
<tr><td>民族</td><td><asp:TextBox id="TxtMZ" runat="server"></asp:TextBox></td></tr>
<tr><td>参加工作时间</td><td><asp:TextBox id="TxtInDate" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="批量增加"></asp:Button></td></tr>
</table>
<p>教师编号 = 编号前缀 + 四位序号；密码、姓名与编号相同。</p>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
