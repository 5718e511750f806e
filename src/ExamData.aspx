<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExamData.aspx.vb" Inherits="PriteTec.ExamData" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>试题列表</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><a href="ExamDataInfo.aspx">新增试题</a></p>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3">
  <Columns>
    <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
    <asp:BoundColumn DataField="DName" HeaderText="试题"></asp:BoundColumn>
    <asp:HyperLinkColumn Text="修改" HeaderText="修改" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamDataInfo.aspx?ID={0}"></asp:HyperLinkColumn>
    <asp:HyperLinkColumn Text="预览" HeaderText="预览" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamDataInfoShow.aspx?ID={0}" Target="_blank"></asp:HyperLinkColumn>
  </Columns>
</asp:DataGrid>
</form>
</body>
</html>
