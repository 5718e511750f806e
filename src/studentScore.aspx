<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="studentScore.aspx.vb" Inherits="PriteTec.StudentScore" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>我的成绩</title>
<script src="/js/sky.js"></script>
<script>
function openwebinfo(url) { window.open(url, "scoreinfo", "width=700,height=450,scrollbars=yes,resizable=yes"); }
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">我的成绩</asp:Literal></h3>
<table width="90%" border="0"><tr><td>
<asp:DropDownList id="DrpTerm" runat="server"></asp:DropDownList>
<asp:Button id="BtnSearchScore" runat="server" Text="查询"></asp:Button>
</td></tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCName" HeaderText="课程名称"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCID" HeaderText="课程编号"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyRoom" HeaderText="教室"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="教师"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyTerm" HeaderText="学期"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyDID" HeaderText="院系"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyClass" HeaderText="班级"></asp:BoundColumn>
<asp:BoundColumn DataField="SkyCHow" HeaderText="课时"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="综合成绩"></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:TextBox id="TxtPage" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnGo" runat="server" Visible="False"></asp:Button>
<asp:LinkButton id="BtnFirst" runat="server" Visible="False"></asp:LinkButton><asp:LinkButton id="BtnPre" runat="server" Visible="False"></asp:LinkButton><asp:LinkButton id="BtnNext" runat="server" Visible="False"></asp:LinkButton><asp:LinkButton id="BtnLast" runat="server" Visible="False"></asp:LinkButton>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
