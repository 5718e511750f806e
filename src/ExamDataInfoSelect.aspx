<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamDataInfoSelect.aspx.vb" Inherits="PriteTec.ExamDataInfoSelect" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>选择试题</title>
<script>
// 把选中的试题编号（以 * 连接）和数量写回打开本窗口的试卷页面（TxtInfoNum<类型>、TxtContextNum<类型>）
function SkyDoSelect() {
  var list = document.getElementById("ListSelect"), ids = [];
  for (var i = 0; i < list.options.length; i++) if (list.options[i].selected) ids.push(list.options[i].value);
  document.getElementById("SkySelectNum").innerHTML = ids.length;
  var m = /[?&]C=(\d+)/i.exec(location.search);
  if (!m || !window.opener) return;
  var info = window.opener.document.getElementById("TxtInfoNum" + m[1]);
  var num = window.opener.document.getElementById("TxtContextNum" + m[1]);
  if (info) info.value = ids.join("*");
  if (num) num.value = ids.length;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table align="center" width="95%" border="1" cellpadding="4" cellspacing="0">
<tr><td>题库分类：<asp:Literal id="LiteralSort" runat="server"></asp:Literal>　试题类型：<asp:Literal id="LiteralType" runat="server"></asp:Literal>
　需要数量：<asp:Literal id="LiteralNumber" runat="server"></asp:Literal>　已选：<span id="SkySelectNum">0</span></td></tr>
<tr><td><asp:ListBox id="ListSelect" runat="server" SelectionMode="Multiple" Rows="15" Width="100%"></asp:ListBox></td></tr>
<tr><td align="center"><input type="button" value="确定" onclick="SkyDoSelect();window.close();"></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
