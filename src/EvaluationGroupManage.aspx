<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="EvaluationGroupManage.aspx.vb" Inherits="PriteTec.EvaluationGroupManage" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>指标分组</title>
<script src="/js/sky.js"></script>
<script>
function SkySubmit() {
  var f = document.forms[0];
  if (f.txtID.value == "" || f.txtName.value == "") { alert("请输入分组编号和分组名称！"); return false; }
  if (f.txtShowID.value == "" || isNaN(f.txtShowID.value)) { alert("排序需要是数字！"); return false; }
  return true;
}
</script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="Literaltitle" runat="server">增加/修改指标分组</asp:Literal></h3>
<table>
<tr><td>分组编号</td><td><asp:TextBox id="txtID" runat="server"></asp:TextBox></td></tr>
<tr><td>分组名称</td><td><asp:TextBox id="txtName" runat="server"></asp:TextBox></td></tr>
<tr><td>说明</td><td><asp:TextBox id="txtInfo" runat="server" TextMode="MultiLine"></asp:TextBox></td></tr>
<tr><td>排序</td><td><asp:TextBox id="txtShowID" runat="server"></asp:TextBox></td></tr>
<tr><td colspan="2"><asp:Button id="btnSubmit" runat="server" Text="确认增加"></asp:Button> <a href="EvaluationGroup.aspx">返回</a></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
