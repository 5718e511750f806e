<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Teacher.aspx.vb" Inherits="PriteTec.Admin_Teacher" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教师管理</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">教师管理</asp:Literal></h3>
<table width="90%" border="0"><tr><td>
院系 <asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpType" runat="server">
  <asp:ListItem Value="UserName">教师姓名</asp:ListItem>
  <asp:ListItem Value="UserID">教师编号</asp:ListItem>
  <asp:ListItem Value="id">编号</asp:ListItem>
</asp:DropDownList>
<asp:TextBox id="TxtKeyWord" runat="server"></asp:TextBox>
<asp:Button id="BtnSearchyx" runat="server" Text="查询"></asp:Button>
</td></tr></table>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" PostBackUrl="Admin_TeacherInfo.aspx"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="UserID" HeaderText="教师编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="姓名"><ItemTemplate><asp:TextBox id="Textbox1" runat="server" Columns="8" Text='<%# DataBinder.Eval(Container.DataItem, "UserName") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="性别"><ItemTemplate><asp:TextBox id="Textbox2" runat="server" Columns="3" Text='<%# DataBinder.Eval(Container.DataItem, "UserSex") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="民族"><ItemTemplate><asp:TextBox id="Textbox3" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container.DataItem, "UserMz") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="SkyDepart" HeaderText="院系"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="所属专业"><ItemTemplate><asp:TextBox id="Textbox4" runat="server" Columns="8" Text='<%# DataBinder.Eval(Container.DataItem, "SkyClass") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="参加工作时间"><ItemTemplate><asp:TextBox id="Textbox5" runat="server" Columns="10" Text='<%# DataBinder.Eval(Container.DataItem, "UserIn") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:ButtonColumn Text="修改" CommandName="modify" HeaderText="修改"></asp:ButtonColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p><asp:Button id="BtnSave" runat="server" Text="保存本页修改"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button><asp:Button id="BtnDel" runat="server" Visible="False"></asp:Button><asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
