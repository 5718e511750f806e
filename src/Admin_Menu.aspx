<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Menu.aspx.vb" Inherits="PriteTec.AdminMenu" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>菜单管理</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">菜单管理</asp:Literal></h3>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="98%" CellPadding="2" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="上级编号"><ItemTemplate><asp:TextBox id="Textbox1" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container.DataItem, "PiD") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="名称"><ItemTemplate><asp:TextBox id="Textbox2" runat="server" Columns="10" Text='<%# DataBinder.Eval(Container.DataItem, "NName") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="提示"><ItemTemplate><asp:TextBox id="Textbox3" runat="server" Columns="14" Text='<%# DataBinder.Eval(Container.DataItem, "NtoolTip") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="地址"><ItemTemplate><asp:TextBox id="Textbox4" runat="server" Columns="20" Text='<%# DataBinder.Eval(Container.DataItem, "NUrl") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="目标"><ItemTemplate><asp:TextBox id="Textbox5" runat="server" Columns="5" Text='<%# DataBinder.Eval(Container.DataItem, "NTarget") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="顺序"><ItemTemplate><asp:TextBox id="Textbox6" runat="server" Columns="3" Text='<%# DataBinder.Eval(Container.DataItem, "ShowID") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="用户类型"><ItemTemplate><asp:TextBox id="Textbox7" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container.DataItem, "Np") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="管理员类型"><ItemTemplate><asp:TextBox id="Textbox8" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container.DataItem, "NpAdmin") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<p><asp:Button id="BtnSave" runat="server" Text="保存本页修改"></asp:Button></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
