<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DisplayInfo.aspx.vb" Inherits="PriteTec.DisplayInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>系统公告</title></head>
<body>
<h3><asp:Literal id="Literal1" runat="server"></asp:Literal></h3>
<p>发布时间：<asp:Literal id="Literal2" runat="server"></asp:Literal>
 &nbsp; 发布人：<asp:Literal id="Literal3" runat="server"></asp:Literal>
 &nbsp; 浏览次数：<asp:Literal id="Literal4" runat="server"></asp:Literal></p>
<div><asp:Literal id="Literal5" runat="server"></asp:Literal></div>
<p>附件：<asp:Literal id="LiteralNote" runat="server"></asp:Literal></p>
<p><a href="javascript:history.go(-1);">返回</a></p>
</body>
</html>
