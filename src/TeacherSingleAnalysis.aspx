<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherSingleAnalysis.aspx.vb" Inherits="PriteTec.TeacherSingleAnalysis" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>单项分析</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>课程 <asp:Literal id="Literal1" runat="server"></asp:Literal> <asp:Literal id="Literal2" runat="server"></asp:Literal> — <asp:Literal id="LiteralsType" runat="server"></asp:Literal>评价单项分析</h3>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="EvaluationGroupID" HeaderText="指标分组"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailID" HeaderText="指标编号"></asp:BoundColumn>
  <asp:BoundColumn DataField="DetailName" HeaderText="指标名称"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="投票分布"><ItemTemplate><%# SkyShowPic(DataBinder.Eval(Container, "DataItem.DetailValue"), DataBinder.Eval(Container, "DataItem.DetailType")) %></ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p><asp:Button id="btnReturn" runat="server" Text="返回"></asp:Button></p>
<div style="display:none"><asp:TextBox id="TextBoxN" runat="server"></asp:TextBox><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></div>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
