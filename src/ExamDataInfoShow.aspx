<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamDataInfoShow.aspx.vb" Inherits="PriteTec.ExamDataInfoShow" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试题预览</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="LiteralShowDataItem" runat="server"></asp:Literal>
</form>
</body>
</html>
