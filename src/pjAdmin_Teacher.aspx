<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="pjAdmin_Teacher.aspx.vb" Inherits="PriteTec.pjAdmin_Teacher" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价内容</title>
<script src="/js/sky.js"></script>
<script>
function SkyContentTeacher() {
  var f = document.forms[0];
  if (f.TxtNote1.value == "") { alert("请输入评价内容！"); return false; }
  var n = ["TxtShowID", "TxtC1", "TxtC2", "TxtC3", "TxtC4", "TxtC5", "TxtC6"];
  for (var i = 0; i < n.length; i++) if (f[n[i]].value == "" || isNaN(f[n[i]].value)) { alert("请输入正确的数字"); return false; }
  return true;
}
</script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">教师评价内容</asp:Literal></h3>
<table width="90%"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server" Visible="false">新增</asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="false">修改</asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server">删除</asp:LinkButton></td>
<td><asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询" Visible="false"></asp:Button><asp:Button id="BtnDel" runat="server" Text="删除" Visible="false"></asp:Button></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container, "DataItem.ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
  <asp:BoundColumn DataField="ScMain" HeaderText="评价项目"></asp:BoundColumn>
  <asp:BoundColumn DataField="SContent1" HeaderText="评价内容"></asp:BoundColumn>
  <asp:BoundColumn DataField="SContent2" HeaderText="说明一"></asp:BoundColumn>
  <asp:BoundColumn DataField="SContent3" HeaderText="说明二"></asp:BoundColumn>
  <asp:BoundColumn DataField="ShowID" HeaderText="排序"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore1" HeaderText="分值1"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore2" HeaderText="分值2"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore3" HeaderText="分值3"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore4" HeaderText="分值4"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore5" HeaderText="分值5"></asp:BoundColumn>
  <asp:BoundColumn DataField="SScore6" HeaderText="分值6"></asp:BoundColumn>
  <asp:ButtonColumn Text="修改" CommandName="modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<span style="display:none"><asp:LinkButton id="BtnFirst" runat="server">首页</asp:LinkButton><asp:LinkButton id="BtnPre" runat="server">上一页</asp:LinkButton><asp:LinkButton id="BtnNext" runat="server">下一页</asp:LinkButton><asp:LinkButton id="BtnLast" runat="server">尾页</asp:LinkButton><asp:TextBox id="TxtPage" runat="server"></asp:TextBox><asp:Button id="BtnGo" runat="server" Text="转到"></asp:Button></span>
<table>
<tr><td>评价项目</td><td><asp:TextBox id="TxtNote" runat="server"></asp:TextBox></td></tr>
<tr><td>评价内容</td><td><asp:TextBox id="TxtNote1" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td>说明一</td><td><asp:TextBox id="TxtNote2" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td>说明二</td><td><asp:TextBox id="TxtNote3" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td>排序</td><td><asp:TextBox id="TxtShowID" runat="server"></asp:TextBox></td></tr>
<tr><td>分值</td><td><asp:TextBox id="TxtC1" runat="server" Columns="4"></asp:TextBox> <asp:TextBox id="TxtC2" runat="server" Columns="4"></asp:TextBox> <asp:TextBox id="TxtC3" runat="server" Columns="4"></asp:TextBox> <asp:TextBox id="TxtC4" runat="server" Columns="4"></asp:TextBox> <asp:TextBox id="TxtC5" runat="server" Columns="4"></asp:TextBox> <asp:TextBox id="TxtC6" runat="server" Columns="4"></asp:TextBox></td></tr>
<tr><td colspan="2"><asp:Button id="Btn1" runat="server" Text="确认增加"></asp:Button></td></tr>
</table>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
