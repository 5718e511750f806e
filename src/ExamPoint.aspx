<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamPoint.aspx.vb" Inherits="PriteTec.ExamPoint" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>知识点</title>
<script src="/js/sky.js"></script>
<script>
function SkyExamPointCheck(name, show, score) {
  if (document.getElementById(name).value.replace(/\s/g, "") == "") { alert("请输入知识点名称！"); return false; }
  if (isNaN(document.getElementById(show).value) || isNaN(document.getElementById(score).value)) { alert("显示顺序和分数必须是数字！"); return false; }
  return true;
}
function SkyExamPoint1() { return SkyExamPointCheck("TxtTerm1", "TxtShowID1", "TxtF1"); }
function SkyExamPoint2() { return SkyExamPointCheck("TxtTerm2", "TxtShowID2", "TxtF2"); }
function SkyShowConfirm(msg) {
  if (document.getElementById("ListBoxInfo").selectedIndex < 0) { alert("请选择左侧知识点名称！"); return false; }
  return confirm(msg);
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="LitTitle" runat="server"></asp:Literal><asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="false"></asp:Button>
<table width="90%" border="1" cellpadding="4" cellspacing="0">
<tr><td rowspan="2" valign="top" width="35%">知识点<br>
<asp:ListBox id="ListBoxInfo" runat="server" Rows="20" Width="100%"></asp:ListBox><br>
<asp:Button id="BtnModify" runat="server" Text="修改"></asp:Button> <asp:Button id="BtnDel" runat="server" Text="删除"></asp:Button></td>
<td>增加知识点<br>
上级 <asp:DropDownList id="Drp1" runat="server"></asp:DropDownList><br>
名称 <asp:TextBox id="TxtTerm1" runat="server"></asp:TextBox><br>
显示顺序 <asp:TextBox id="TxtShowID1" runat="server" Columns="4"></asp:TextBox> 分数 <asp:TextBox id="TxtF1" runat="server" Columns="4"></asp:TextBox>
<asp:CheckBox id="ChkTerm1" runat="server" Visible="false"></asp:CheckBox> <asp:Button id="Btn1" runat="server" Text="增加"></asp:Button></td></tr>
<tr><td>修改知识点<br>
上级 <asp:DropDownList id="Drp2" runat="server"></asp:DropDownList><br>
名称 <asp:TextBox id="TxtTerm2" runat="server"></asp:TextBox><br>
显示顺序 <asp:TextBox id="TxtShowID2" runat="server" Columns="4"></asp:TextBox> 分数 <asp:TextBox id="TxtF2" runat="server" Columns="4"></asp:TextBox>
<asp:CheckBox id="ChkTerm2" runat="server" Visible="false"></asp:CheckBox> <asp:Button id="Btn2" runat="server" Text="修改" Enabled="false"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
