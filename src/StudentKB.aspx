<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="StudentKB.aspx.vb" Inherits="PriteTec.StudentKB" %>
<%@ Register TagPrefix="uc1" TagName="TsCourseControl" Src="TsCourseControl.ascx" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>我的课程表</title></head>
<body>
<form id="Form1" method="post" runat="server">
<uc1:TsCourseControl id="TsCourseControl1" runat="server"></uc1:TsCourseControl>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
