<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DataBase.aspx.vb" Inherits="PriteTec.Admin_DataBase" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>数据库维护</title>
<script>
function SkyDBConfig() {
  return confirm("将删除全部院系、班级、学生、教师、课程、成绩、评价和登录日志，且不能恢复！确定清空吗？");
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">数据库维护</asp:Literal></h3>
<p><b>执行查询</b><br>
<asp:TextBox id="TxtSql" runat="server" TextMode="MultiLine" Rows="4" Columns="80"></asp:TextBox><br>
<asp:Button id="BtnSql" runat="server" Text="执行"></asp:Button></p>
<asp:DataGrid id="DataGridSql" runat="server" CellPadding="3" BorderWidth="1"></asp:DataGrid>
<p><b>备份数据库</b><br>
<asp:Literal id="LiteralBF" runat="server"></asp:Literal><br>
<asp:Button id="ButtonBf" runat="server" Text="备份"></asp:Button></p>
<p><b>清空数据</b><br>
<asp:Button id="btncsh" runat="server" Text="清空数据"></asp:Button></p>
<p><b>缓存与会话</b><br>
<asp:Button id="BtnApplicationView" runat="server" Text="查看 Application、Session 与 Cookies"></asp:Button>
<asp:Button id="BtnApplicationNothing" runat="server" Text="清空 Application"></asp:Button></p>
<asp:Literal id="LiteralSApplication" runat="server"></asp:Literal>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal><asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button><asp:Button id="btnys" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
