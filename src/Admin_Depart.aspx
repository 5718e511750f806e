<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Depart.aspx.vb" Inherits="PriteTec.Admin_Depart" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>院系管理</title>
<script src="/js/sky.js"></script>
<script>
function SkyDepartMent1() {
  if (document.getElementById("TxtTerm1").value == "") { alert("请输入院系名称！"); return false; }
  if (document.getElementById("TxtDID1").value == "" || isNaN(document.getElementById("TxtDID1").value)) { alert("院系代码必须是数字！"); return false; }
  return true;
}
function SkyDepartMent2() {
  if (document.getElementById("TxtTerm2").value == "") { alert("请输入院系名称！"); return false; }
  if (document.getElementById("TxtDID2").value == "" || isNaN(document.getElementById("TxtDID2").value)) { alert("院系代码必须是数字！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">院系管理</asp:Literal></h3>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="SkyDID" HeaderText="院系代码"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyDepart" HeaderText="院系名称"></asp:BoundColumn>
<asp:BoundColumn DataField="ShowID" HeaderText="显示顺序"></asp:BoundColumn>
<asp:TemplateColumn></asp:TemplateColumn>
<asp:ButtonColumn Text="修改" CommandName="Modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<table border="0" cellpadding="3">
<tr><td colspan="2"><b>增加院系</b></td></tr>
<tr><td>院系名称</td><td><asp:TextBox id="TxtTerm1" runat="server"></asp:TextBox></td></tr>
<tr><td>院系代码</td><td><asp:TextBox id="TxtDID1" runat="server"></asp:TextBox></td></tr>
<tr><td>显示顺序</td><td><asp:TextBox id="TxtShowID1" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="Btn1" runat="server" Text="增加"></asp:Button></td></tr>
<tr><td colspan="2"><b>修改院系</b></td></tr>
<tr><td>院系名称</td><td><asp:TextBox id="TxtTerm2" runat="server"></asp:TextBox></td></tr>
<tr><td>院系代码</td><td><asp:TextBox id="TxtDID2" runat="server"></asp:TextBox></td></tr>
<tr><td>显示顺序</td><td><asp:TextBox id="TxtShowID2" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="Btn2" runat="server" Text="修改" Enabled="False"></asp:Button></td></tr>
</table>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
