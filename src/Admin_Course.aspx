<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Course.aspx.vb" Inherits="PriteTec.Admin_Course" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程管理</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程管理</asp:Literal></h3>
<table width="90%" border="0"><tr>
<td>院系 <asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
 班级 <asp:DropDownList id="DrpBj" runat="server"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
 学期 <asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList>
 <asp:DropDownList id="DrpType" runat="server">
  <asp:ListItem Value="SkyCName">课程名称</asp:ListItem>
  <asp:ListItem Value="SkyCID">课程编号</asp:ListItem>
  <asp:ListItem Value="UserName">任课教师</asp:ListItem>
  <asp:ListItem Value="id">编号</asp:ListItem>
 </asp:DropDownList>
 <asp:TextBox id="TxtKeyWord" runat="server"></asp:TextBox>
 <asp:Button id="BtnSearchyx" runat="server" Text="查询"></asp:Button></td>
</tr></table>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="任课教师"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTerm" HeaderText="学期"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyDID" HeaderText="院系"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="班级"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCHow" HeaderText="节数"></asp:BoundColumn>
<asp:ButtonColumn Text="修改" CommandName="Modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
