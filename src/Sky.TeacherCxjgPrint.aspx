<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Sky.TeacherCxjgPrint.aspx.vb" Inherits="PriteTec.TeacherCxjgPrint" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>评价结果打印</title>
<script src="/js/sky.js"></script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">评价结果打印</asp:Literal></h3>
<p>学期 <asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList> <asp:Button id="BtnKC" runat="server" Text="统计"></asp:Button></p>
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
  <asp:ButtonColumn Text="评价结果" CommandName="admin" HeaderText="评价结果"></asp:ButtonColumn>
  <asp:BoundColumn DataField="CourseTypeID" HeaderText="课程类型"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="学生评价平均分"></asp:TemplateColumn>
  <asp:TemplateColumn HeaderText="教师评价平均分"></asp:TemplateColumn>
  <asp:TemplateColumn HeaderText="综合得分"></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p style="display:none"><asp:Literal id="LSelectAll" runat="server"></asp:Literal><asp:LinkButton id="LnkBAdd" runat="server"></asp:LinkButton><asp:LinkButton id="LnkBModify" runat="server"></asp:LinkButton><asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></p><p><input type="button" value="打印" onclick="window.print();"></p>
<p style="display:none"><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
