<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="excel_score.aspx.vb" Inherits="PriteTec.excel_score" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>成绩Excel导入导出</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>成绩Excel导入导出</h3>
<table border="0" cellpadding="3">
<tr><td>学期</td><td><asp:DropDownList id="DrpTerm" runat="server"><asp:ListItem Value="0">请选择学期</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>院系</td><td><asp:DropDownList id="DrpYx" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级</td><td><asp:DropDownList id="DrpClass" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>课程</td><td><asp:DropDownList id="DrpCoruse" runat="server"><asp:ListItem Value="0">请选择课程</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>Excel文件</td><td><asp:TextBox id="TxtExcel" runat="server" Width="360"></asp:TextBox>
 （服务器上的文件路径，如 /Upload/Excel/课程学生成绩表.xls；第一个工作表名为Sheet1，第一行为列标题）</td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="导入成绩"></asp:Button>
 <asp:Button id="BtnExcelC" runat="server" Text="导出成绩到Excel"></asp:Button>
 <asp:Button id="BtnClose" runat="server" Text="关闭" OnClientClick="return SkyClose();"></asp:Button></td></tr>
</table>
<asp:DataGrid id="DataGridInfo" runat="server"></asp:DataGrid>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
