<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="StudentExamScore.aspx.vb" Inherits="PriteTec.studentExamScore" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>我的考试成绩</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">我的考试成绩</asp:Literal></h3>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
 <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
 <asp:BoundColumn DataField="LCount" HeaderText="题数"></asp:BoundColumn>
 <asp:BoundColumn DataField="PID" HeaderText="试卷"></asp:BoundColumn>
 <asp:BoundColumn DataField="PType" HeaderText="试卷类型"></asp:BoundColumn>
 <asp:BoundColumn DataField="UserID" HeaderText="学生"></asp:BoundColumn>
 <asp:BoundColumn DataField="LScore" HeaderText="得分"></asp:BoundColumn>
 <asp:BoundColumn DataField="LSysScore" HeaderText="总分"></asp:BoundColumn>
 <asp:BoundColumn DataField="LTrue" HeaderText="答对"></asp:BoundColumn>
 <asp:BoundColumn DataField="STime" HeaderText="开始时间"></asp:BoundColumn>
 <asp:BoundColumn DataField="ETime" HeaderText="交卷时间"></asp:BoundColumn>
 <asp:HyperLinkColumn Text="详细信息" HeaderText="详细信息" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamScoreInfo.aspx?ID={0}"></asp:HyperLinkColumn>
 <asp:HyperLinkColumn Text="试卷回顾" HeaderText="试卷回顾" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamScoreShow.aspx?ID={0}"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
