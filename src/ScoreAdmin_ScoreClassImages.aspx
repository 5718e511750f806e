<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ScoreAdmin_ScoreClassImages.aspx.vb" Inherits="PriteTec.ScoreAdmin_ScoreClassImages" %>
<%@ Register TagPrefix="sky" Namespace="PriteTec" Assembly="PriteTec" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>班级成绩图表</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">班级成绩图表</asp:Literal></h3>
<table width="90%" border="0"><tr><td>
<asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DrpBj" runat="server"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList>
<asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList>
<asp:Button id="BtnSearchyx" runat="server" Text="查询"></asp:Button>
<asp:Button id="BtnSave" runat="server" Text="保存" Visible="False"></asp:Button>
</td></tr></table>
<h4><asp:Literal id="LiteralInfo" runat="server"></asp:Literal></h4>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server" Visible="False"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server" Visible="False"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="True" AllowSorting="True" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<div><sky:GDIChart id="GDIChartImages" runat="server"></sky:GDIChart></div>
<asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
