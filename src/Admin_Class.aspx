<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Class.aspx.vb" Inherits="PriteTec.Admin_Class" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>班级管理</title>
<script src="/js/sky.js"></script>
<script>
function SkyClass1() {
  if (document.getElementById("DrpDepart1").value == "0") { alert("请选择院系！"); return false; }
  if (document.getElementById("TxtTerm1").value == "") { alert("请输入班级名称！"); return false; }
  if (document.getElementById("TxtDID1").value == "" || isNaN(document.getElementById("TxtDID1").value)) { alert("班级代码必须是数字！"); return false; }
  return true;
}
function SkyClass2() {
  if (document.getElementById("DrpDepart2").value == "0") { alert("请选择院系！"); return false; }
  if (document.getElementById("TxtTerm2").value == "") { alert("请输入班级名称！"); return false; }
  if (document.getElementById("TxtDID2").value == "" || isNaN(document.getElementById("TxtDID2").value)) { alert("班级代码必须是数字！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">班级管理</asp:Literal></h3>
<table width="90%" border="0"><tr>
<td>院系 <asp:DropDownList id="DrpSearch" runat="server"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
 <asp:Button id="BtnSearchyx" runat="server" Text="按院系查询"></asp:Button>
 &nbsp; <asp:DropDownList id="DrpType" runat="server">
  <asp:ListItem Value="SkyCName">班级名称</asp:ListItem>
  <asp:ListItem Value="SkyCID">班级代码</asp:ListItem>
  <asp:ListItem Value="SkyDepart">院系名称</asp:ListItem>
  <asp:ListItem Value="ID">编号</asp:ListItem>
 </asp:DropDownList>
 <asp:TextBox id="TxtKeyWord" runat="server"></asp:TextBox>
 <asp:Button id="BtnSearchxx" runat="server" Text="查询"></asp:Button></td>
</tr></table>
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
<asp:BoundColumn DataField="SkyCID" HeaderText="班级代码"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="班级名称"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyDepart" HeaderText="院系名称"></asp:BoundColumn>
<asp:TemplateColumn></asp:TemplateColumn>
<asp:BoundColumn DataField="SkyDID" HeaderText="院系代码"></asp:BoundColumn>
<asp:ButtonColumn Text="修改" CommandName="Modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<table border="0" cellpadding="3">
<tr><td colspan="2"><b>增加班级</b></td></tr>
<tr><td>院系</td><td><asp:DropDownList id="DrpDepart1" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级名称</td><td><asp:TextBox id="TxtTerm1" runat="server"></asp:TextBox></td></tr>
<tr><td>班级代码</td><td><asp:TextBox id="TxtDID1" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="Btn1" runat="server" Text="增加"></asp:Button></td></tr>
<tr><td colspan="2"><b>修改班级</b></td></tr>
<tr><td>院系</td><td><asp:DropDownList id="DrpDepart2" runat="server"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级名称</td><td><asp:TextBox id="TxtTerm2" runat="server"></asp:TextBox></td></tr>
<tr><td>班级代码</td><td><asp:TextBox id="TxtDID2" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="Btn2" runat="server" Text="修改" Enabled="False"></asp:Button></td></tr>
</table>
<asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
