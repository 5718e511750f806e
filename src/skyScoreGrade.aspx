<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="skyScoreGrade.aspx.vb" Inherits="PriteTec.ScoreAdmin_HeightSearch" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>成绩高级查询</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">成绩高级查询</asp:Literal></h3>
<table width="90%" border="0"><tr><td>
<asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpBj" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpSkyCourse" runat="server"><asp:ListItem Value="0">请选择课程</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList>
<asp:DropDownList id="DrpType" runat="server">
  <asp:ListItem Value="ScoreZH">综合成绩</asp:ListItem>
  <asp:ListItem Value="ScorePs">平时成绩</asp:ListItem>
  <asp:ListItem Value="ScoreZy">作业成绩</asp:ListItem>
  <asp:ListItem Value="ScoreQZ">期中成绩</asp:ListItem>
  <asp:ListItem Value="ScoreQM">期末成绩</asp:ListItem>
</asp:DropDownList>
<asp:DropDownList id="DrpOpration" runat="server">
  <asp:ListItem Value=">=">大于等于</asp:ListItem>
  <asp:ListItem Value=">">大于</asp:ListItem>
  <asp:ListItem Value="=">等于</asp:ListItem>
  <asp:ListItem Value="<>">不等于</asp:ListItem>
  <asp:ListItem Value="<">小于</asp:ListItem>
  <asp:ListItem Value="<=">小于等于</asp:ListItem>
</asp:DropDownList>
<asp:TextBox id="TxtKeyWord" runat="server" Width="60"></asp:TextBox>分
<asp:Button id="BtnSearchyx" runat="server" Text="查询"></asp:Button>
</td></tr></table>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="ChkSelect" runat="server" ToolTip='<%# DataBinder.Eval(Container.DataItem, "ID") %>'></asp:CheckBox></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="UserID" HeaderText="学生学号"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="学生姓名"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="班级编号"></asp:BoundColumn>
<asp:BoundColumn DataField="ScorePs" HeaderText="平时成绩"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreZy" HeaderText="作业成绩"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreQZ" HeaderText="期中成绩"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreQM" HeaderText="期末成绩"></asp:BoundColumn>
<asp:BoundColumn DataField="ScoreZH" HeaderText="综合成绩"></asp:BoundColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button><asp:Button id="BtnDel" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
