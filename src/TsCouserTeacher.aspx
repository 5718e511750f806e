<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TsCouserTeacher.aspx.vb" Inherits="PriteTec.TsCouserTeacher" %>
<%@ Register TagPrefix="uc1" TagName="TsCourseControl" Src="TsCourseControl.ascx" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>教师课程表</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table border="0" cellpadding="3"><tr>
<td>学期 <asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList></td>
<td>院系 <asp:DropDownList id="DrpYx" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td>
<td>教师 <asp:DropDownList id="DropTeacher" runat="server"><asp:ListItem Value="0">请选择教师</asp:ListItem></asp:DropDownList></td>
<td><asp:Button id="BtnOk" runat="server" Text="显示课程表"></asp:Button> <asp:Button id="BtnClose" runat="server" Text="关闭"></asp:Button></td>
</tr></table>
<uc1:TsCourseControl id="TsCourseControl1" runat="server"></uc1:TsCourseControl>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
