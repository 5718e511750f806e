<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DocumentReName.aspx.vb" Inherits="PriteTec.DocumentReName" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>文件更名</title>
<asp:Literal id="LiteralCss" runat="server"></asp:Literal>
<script>
function isrename() {
  var name = document.getElementById("TextBox2").value.replace(/\s/g, "");
  if (name == "") { alert("请输入新的文件名！"); return false; }
  if (/[\\\/:*?"<>|]/.test(name)) { alert("文件名不能含有 \\ / : * ? \" < > |"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table border="0" cellpadding="3">
<tr><td>原文件名</td><td><asp:TextBox id="TextBox1" runat="server" ReadOnly="True"></asp:TextBox><asp:Literal id="Literal1" runat="server"></asp:Literal></td></tr>
<tr><td>新文件名</td><td><asp:TextBox id="TextBox2" runat="server"></asp:TextBox><asp:Literal id="Literal2" runat="server"></asp:Literal></td></tr>
<tr><td></td><td><asp:Button id="Button1" runat="server" Text="更名"></asp:Button> <a href="javascript:history.back();">返回</a></td></tr>
</table>
<asp:Literal id="Literal3" runat="server"></asp:Literal>
</form>
</body>
</html>
