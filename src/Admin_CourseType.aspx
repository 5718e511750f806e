<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_CourseType.aspx.vb" Inherits="PriteTec.Admin_CourseType" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程类型</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程类型</asp:Literal></h3>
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
<asp:BoundColumn DataField="CourseTypeID" HeaderText="类型编号"></asp:BoundColumn>
<asp:BoundColumn DataField="CourseTypeName" HeaderText="类型名称"></asp:BoundColumn>
<asp:BoundColumn DataField="CourseTypeInfo" HeaderText="说明"></asp:BoundColumn>
<asp:BoundColumn DataField="ShowID" HeaderText="显示顺序"></asp:BoundColumn>
<asp:BoundColumn DataField="UpdateTime" HeaderText="更新时间"></asp:BoundColumn>
<asp:HyperLinkColumn Text="修改" DataNavigateUrlField="ID" DataNavigateUrlFormatString="Admin_CourseTypeManage.aspx?ID={0}" HeaderText="修改"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
