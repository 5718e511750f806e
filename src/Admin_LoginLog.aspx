<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_LoginLog.aspx.vb" Inherits="PriteTec.AdminLoginLog" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>登录日志</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">登录日志</asp:Literal></h3>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="UserType" HeaderText="用户类型"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="用户编号"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="用户名"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTime" HeaderText="登录时间"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyIP" HeaderText="登录IP"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton><asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
