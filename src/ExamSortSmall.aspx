<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamSortSmall.aspx.vb" Inherits="PriteTec.ExamSortSmall" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>题库子分类</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="LitTitle" runat="server"></asp:Literal>题库子分类<asp:Literal id="LiteralSortName" runat="server"></asp:Literal><asp:Literal id="LitFc" runat="server"></asp:Literal>
<table width="90%" border="0" cellpadding="2"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server" Visible="false"></asp:LinkButton> <asp:LinkButton id="LnkBModify" runat="server" Visible="false"></asp:LinkButton> <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
<td><asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="false"></asp:Button><asp:Button id="BtnDel" runat="server" Visible="false"></asp:Button></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" DataKeyField="ID">
  <Columns>
    <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
    <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
    <asp:BoundColumn DataField="SName" HeaderText="分类名称"></asp:BoundColumn>
    <asp:BoundColumn DataField="ShowID" HeaderText="显示顺序"></asp:BoundColumn>
    <asp:BoundColumn DataField="ParentID" HeaderText="所属大类"></asp:BoundColumn>
    <asp:ButtonColumn Text="修改" HeaderText="修改" CommandName="modify"></asp:ButtonColumn>
    <asp:BoundColumn DataField="ParentID" Visible="false"></asp:BoundColumn>
  </Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<table width="90%" border="1" cellpadding="4" cellspacing="0">
<tr><td>增加分类</td><td>所属大类 <asp:DropDownList id="Drp1" runat="server"></asp:DropDownList> 名称 <asp:TextBox id="TxtTerm1" runat="server"></asp:TextBox> 显示顺序 <asp:TextBox id="TxtShowID1" runat="server" Columns="4"></asp:TextBox>
<asp:CheckBox id="ChkTerm1" runat="server" Visible="false"></asp:CheckBox> <asp:Button id="Btn1" runat="server" Text="增加"></asp:Button></td></tr>
<tr><td>修改分类</td><td>所属大类 <asp:DropDownList id="Drp2" runat="server"></asp:DropDownList> 名称 <asp:TextBox id="TxtTerm2" runat="server"></asp:TextBox> 显示顺序 <asp:TextBox id="TxtShowID2" runat="server" Columns="4"></asp:TextBox>
<asp:CheckBox id="ChkTerm2" runat="server" Visible="false"></asp:CheckBox> <asp:Button id="Btn2" runat="server" Text="修改" Enabled="false"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
