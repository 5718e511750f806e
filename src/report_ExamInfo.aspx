<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="report_ExamInfo.aspx.vb" Inherits="PriteTec.report_ExamInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>准考证打印</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:LinkButton id="LinkButton" runat="server" OnClientClick="window.print();return false;" ToolTip="打印"></asp:LinkButton></h3>
<asp:DataList id="DataListInfo" runat="server" RepeatColumns="1">
<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "Info") %></ItemTemplate>
</asp:DataList>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
</form>
</body>
</html>
