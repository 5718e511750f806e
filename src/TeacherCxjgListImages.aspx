<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherCxjgListImages.aspx.vb" Inherits="PriteTec.TeacherCxjgListImages" %>
<%@ Register TagPrefix="sky" Namespace="PriteTec" Assembly="PriteTec" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价记录</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程评价记录</asp:Literal></h3>
<p><asp:Literal id="LiteralLink" runat="server"></asp:Literal></p>
<p><asp:Button id="BtnDel" runat="server" Text="删除选中记录" OnClientClick="return skyDataGridList(3);"></asp:Button> <asp:Button id="BtnExcel" runat="server" Text="导出"></asp:Button></p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container, "DataItem.ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
  <asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
  <asp:BoundColumn DataField="UserName" HeaderText="教师姓名"></asp:BoundColumn>
  <asp:BoundColumn DataField="InUserName" HeaderText="评价人姓名"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyCorseInt" HeaderText="评价成绩"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyCorse" HeaderText="各项分值"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyTime" HeaderText="评价时间"></asp:BoundColumn>
  <asp:BoundColumn DataField="InUserType" HeaderText="评价人类型"></asp:BoundColumn>
  <asp:HyperLinkColumn Text="查看" DataNavigateUrlField="ID" DataNavigateUrlFormatString="TeacherCxjgDisplay.aspx?ID={0}" HeaderText="详细信息"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p><sky:GDIChart id="GDIChartImages" runat="server"></sky:GDIChart></p>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p><asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
