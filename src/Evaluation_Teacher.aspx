<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Evaluation_Teacher.aspx.vb" Inherits="PriteTec.Evaluation_Teacher" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教师评价指标</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">教师评价指标</asp:Literal></h3>
<p>课程类型 <asp:DropDownList id="drpCourseType" runat="server"></asp:DropDownList> <asp:Button id="btnGo" runat="server" Text="转到"></asp:Button></p>
<h4><asp:Literal id="LiteralSType" runat="server"></asp:Literal></h4>
<table width="90%"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server">新增</asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="false">修改</asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server">删除</asp:LinkButton></td>
<td><asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询" Visible="false"></asp:Button></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="EvaluationGroupID" HeaderText="指标分组"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container, "DataItem.ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
  <asp:BoundColumn DataField="DetailID" HeaderText="指标编号"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailName" HeaderText="指标名称"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailInfo" HeaderText="说明"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailValue" HeaderText="选项分值"></asp:BoundColumn>
  <asp:BoundColumn DataField="MinValue" HeaderText="最小值"></asp:BoundColumn>
  <asp:BoundColumn DataField="MaxValue" HeaderText="最大值"></asp:BoundColumn>
  <asp:BoundColumn DataField="ShowID" HeaderText="排序"></asp:BoundColumn>
  <asp:HyperLinkColumn Text="修改" DataNavigateUrlField="ID" DataNavigateUrlFormatString="EvaluationListManage.aspx?ID={0}" HeaderText="修改"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
