<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="pjAdmin_Grade.aspx.vb" Inherits="PriteTec.pjAdmin_Grade" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价等级</title>
<script src="/js/sky.js"></script>
<script>
function SkyGrade() {
  var f = document.forms[0];
  if (f.TxtGrade.value == "") { alert("请输入等级名称！"); return false; }
  if (f.TxtNum.value == "" || isNaN(f.TxtNum.value)) { alert("分数线需要是数字！"); return false; }
  return true;
}
</script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">评价等级</asp:Literal></h3>
<table width="90%"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server" Visible="false">新增</asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="false">修改</asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server">删除</asp:LinkButton></td>
<td><asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询" Visible="false"></asp:Button></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container, "DataItem.ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
  <asp:BoundColumn DataField="SkyNum" HeaderText="分数线"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyGrade" HeaderText="等级"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyInfo" HeaderText="说明"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyIMG" HeaderText="图片"></asp:BoundColumn>
  <asp:ButtonColumn Text="修改" CommandName="modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<table>
<tr><td>等级</td><td><asp:TextBox id="TxtGrade" runat="server"></asp:TextBox></td></tr>
<tr><td>分数线</td><td><asp:TextBox id="TxtNum" runat="server"></asp:TextBox></td></tr>
<tr><td>说明</td><td><asp:TextBox id="TxtNote" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td>图片地址</td><td><asp:TextBox id="TxtIMG" runat="server" Columns="50"></asp:TextBox></td></tr>
<tr><td colspan="2"><asp:Button id="Btn1" runat="server" Text="确认增加"></asp:Button></td></tr>
</table>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
