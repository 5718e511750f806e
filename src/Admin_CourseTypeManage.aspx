<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_CourseTypeManage.aspx.vb" Inherits="PriteTec.Admin_CourseTypeManage" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程类型</title>
<script>
function SkySubmit() {
  if (document.getElementById("txtID").value == "") { alert("请输入类型编号！"); return false; }
  if (document.getElementById("txtName").value == "") { alert("请输入类型名称！"); return false; }
  if (!/^-?\d+$/.test(document.getElementById("txtShowID").value)) { alert("排序号必须为整数！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="Literaltitle" runat="server">课程类型</asp:Literal></h3>
<table border="0" cellpadding="3">
<tr><td>类型编号</td><td><asp:TextBox id="txtID" runat="server"></asp:TextBox></td></tr>
<tr><td>类型名称</td><td><asp:TextBox id="txtName" runat="server"></asp:TextBox></td></tr>
<tr><td>说明</td><td><asp:TextBox id="txtInfo" runat="server" TextMode="MultiLine" Rows="3"></asp:TextBox></td></tr>
<tr><td>显示顺序</td><td><asp:TextBox id="txtShowID" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="btnSubmit" runat="server" Text="确认增加"></asp:Button> <a href="Admin_CourseType.aspx">返回</a></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
