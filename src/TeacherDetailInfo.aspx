<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherDetailInfo.aspx.vb" Inherits="PriteTec.TeacherDetailInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价反馈</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">评价反馈</asp:Literal></h3>
<table width="95%"><tr><td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td><td><asp:LinkButton id="LnkBAdd" runat="server" Visible="false">新增</asp:LinkButton> <asp:LinkButton id="LnkBModify" runat="server" Visible="false">修改</asp:LinkButton> <asp:LinkButton id="LnkBDelete" runat="server">删除</asp:LinkButton></td><td><asp:Button id="BtnExcel" runat="server" Text="导出Excel"></asp:Button></td></tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container, "DataItem.ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
  <asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
  <asp:BoundColumn DataField="UserName" HeaderText="教师姓名"></asp:BoundColumn>
  <asp:BoundColumn DataField="InUserType" HeaderText="评价人类型"></asp:BoundColumn>
  <asp:BoundColumn DataField="InUserName" HeaderText="评价人姓名"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailInfo" HeaderText="评价反馈"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyTime" HeaderText="评价时间"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
