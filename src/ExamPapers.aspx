<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamPapers.aspx.vb" Inherits="PriteTec.ExamPapers" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试卷管理</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="LitTitle" runat="server"></asp:Literal><asp:Literal id="LitFc" runat="server"></asp:Literal>
<table width="95%" border="0" cellpadding="2"><tr><td>
<asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="true"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpBj" runat="server" AutoPostBack="true"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpSkyCourse" runat="server"><asp:ListItem Value="0">请选择课程</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList>
<asp:DropDownList id="DrpType" runat="server"><asp:ListItem Value="PName">试卷名称</asp:ListItem><asp:ListItem Value="SkyCID">课程编号</asp:ListItem><asp:ListItem Value="ID">试卷编号</asp:ListItem></asp:DropDownList>
<asp:TextBox id="TxtKeyWord" runat="server"></asp:TextBox> <asp:Button id="BtnSearchyx" runat="server" Text="搜索"></asp:Button>
<asp:TextBox id="TextBox1" runat="server" Visible="false"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="false"></asp:Button><asp:Button id="BtnDel" runat="server" Visible="false"></asp:Button><asp:TextBox id="TxtSql" runat="server" Visible="false"></asp:TextBox>
</td></tr></table>
<table width="95%" border="0" cellpadding="2"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td><asp:LinkButton id="LnkBAdd" runat="server" Visible="true"></asp:LinkButton> <asp:LinkButton id="LnkBModify" runat="server" Visible="false"></asp:LinkButton> <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" DataKeyField="ID">
  <Columns>
    <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
    <asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
    <asp:BoundColumn DataField="PName" HeaderText="试卷名称"></asp:BoundColumn>
    <asp:BoundColumn DataField="SkyCID" HeaderText="课程"></asp:BoundColumn>
    <asp:BoundColumn DataField="SID" HeaderText="题库分类"></asp:BoundColumn>
    <asp:BoundColumn DataField="PType" HeaderText="试卷类型"></asp:BoundColumn>
    <asp:BoundColumn DataField="STime" HeaderText="开始时间"></asp:BoundColumn>
    <asp:BoundColumn DataField="ETime" HeaderText="结束时间"></asp:BoundColumn>
    <asp:BoundColumn DataField="PScore" HeaderText="总分"></asp:BoundColumn>
    <asp:BoundColumn DataField="PENum" HeaderText="考试人数"></asp:BoundColumn>
    <asp:HyperLinkColumn Text="修改" HeaderText="修改" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamPapersInfo.aspx?ID={0}"></asp:HyperLinkColumn>
    <asp:HyperLinkColumn Text="查看" HeaderText="查看" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamPapersShow.aspx?ID={0}"></asp:HyperLinkColumn>
  </Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
