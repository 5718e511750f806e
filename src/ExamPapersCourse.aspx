<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamPapersCourse.aspx.vb" Inherits="PriteTec.ExamPapersCourse" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程试卷</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="LitTitle" runat="server"></asp:Literal><asp:Literal id="LitFc" runat="server"></asp:Literal>
<table width="95%" border="0" cellpadding="2"><tr><td>
<asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="true"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpBj" runat="server" AutoPostBack="false"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList>
<asp:DropDownList id="DrpType" runat="server"><asp:ListItem Value="SkyCName">课程名称</asp:ListItem><asp:ListItem Value="SkyCID">课程编号</asp:ListItem><asp:ListItem Value="UserName">任课教师</asp:ListItem><asp:ListItem Value="id">编号</asp:ListItem></asp:DropDownList>
<asp:TextBox id="TxtKeyWord" runat="server"></asp:TextBox> <asp:Button id="BtnSearchyx" runat="server" Text="搜索"></asp:Button>
<asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="false"></asp:Button><asp:Button id="BtnDel" runat="server" Visible="false"></asp:Button><asp:TextBox id="TxtSql" runat="server" Visible="false"></asp:TextBox>
</td></tr></table>
<table width="95%" border="0" cellpadding="2"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server" Visible="false"></asp:LinkButton> <asp:LinkButton id="LnkBModify" runat="server" Visible="false"></asp:LinkButton> <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" DataKeyField="ID">
  <Columns>
    <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
    <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
    <asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
    <asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
    <asp:BoundColumn DataField="UserName" HeaderText="任课教师"></asp:BoundColumn>
    <asp:BoundColumn DataField="SkyTerm" HeaderText="学期"></asp:BoundColumn>
    <asp:BoundColumn DataField="SkyDID" HeaderText="院系"></asp:BoundColumn>
    <asp:BoundColumn DataField="SkyClass" HeaderText="班级"></asp:BoundColumn>
    <asp:ButtonColumn Text="修改" HeaderText="修改" CommandName="modify"></asp:ButtonColumn>
    <asp:HyperLinkColumn Text="试卷" HeaderText="试卷" DataNavigateUrlField="SkyCID" DataNavigateUrlFormatString="ExamPapersSort.aspx?SkyCID={0}"></asp:HyperLinkColumn>
  </Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
