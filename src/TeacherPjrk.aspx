<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherPjrk.aspx.vb" Inherits="PriteTec.TeacherPjrk" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>参加评价</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">参加评价</asp:Literal></h3>
<p><asp:Literal id="LitType" runat="server"></asp:Literal>：<asp:Literal id="LitUser" runat="server"></asp:Literal>（<asp:Literal id="LiteralBH" runat="server"></asp:Literal>） 学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal></p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:BoundColumn DataField="UserName" HeaderText="任课教师"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
  <asp:BoundColumn DataField="UserID" HeaderText="教师编号"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyTerm" HeaderText="学期"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyDID" HeaderText="院系"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyClass" HeaderText="班级"></asp:BoundColumn>
  <asp:BoundColumn DataField="SkyRoom" HeaderText="教室"></asp:BoundColumn>
  <asp:ButtonColumn Text="评价" CommandName="admin" HeaderText="评价"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p style="display:none"><asp:Literal id="LSelectAll" runat="server"></asp:Literal><asp:LinkButton id="LnkBAdd" runat="server"></asp:LinkButton><asp:LinkButton id="LnkBModify" runat="server"></asp:LinkButton><asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></p>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
