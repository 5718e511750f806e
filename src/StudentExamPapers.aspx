<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="StudentExamPapers.aspx.vb" Inherits="PriteTec.studentExamPapers" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>在线考试试卷</title>
<script src="/js/sky.js"></script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">在线考试试卷</asp:Literal></h3>
<table width="95%" border="0" cellpadding="2"><tr><td>
学期 <asp:DropDownList id="DropTerm" runat="server"></asp:DropDownList> <asp:Button id="BtnSearchyx" runat="server" Text="按学期查询"></asp:Button>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button><asp:TextBox id="TxtSql" runat="server" Visible="False"></asp:TextBox>
</td></tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
 <asp:BoundColumn DataField="ID" HeaderText="编号"></asp:BoundColumn>
 <asp:BoundColumn DataField="PGrade" HeaderText="难度"></asp:BoundColumn>
 <asp:BoundColumn DataField="PName" HeaderText="试卷名称"></asp:BoundColumn>
 <asp:BoundColumn DataField="SkyCID" HeaderText="课程"></asp:BoundColumn>
 <asp:BoundColumn DataField="SID" HeaderText="题库"></asp:BoundColumn>
 <asp:BoundColumn DataField="PType" HeaderText="试卷类型"></asp:BoundColumn>
 <asp:BoundColumn DataField="STime" HeaderText="开始时间"></asp:BoundColumn>
 <asp:BoundColumn DataField="ETime" HeaderText="结束时间"></asp:BoundColumn>
 <asp:BoundColumn DataField="PNeedTime" HeaderText="时长(分钟)"></asp:BoundColumn>
 <asp:BoundColumn DataField="PScore" HeaderText="总分"></asp:BoundColumn>
 <asp:HyperLinkColumn Text="修改" HeaderText="修改" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamPapersInfo.aspx?ID={0}"></asp:HyperLinkColumn>
 <asp:HyperLinkColumn Text="查看/考试" HeaderText="查看/考试" DataNavigateUrlField="ID" DataNavigateUrlFormatString="ExamPapersShow.aspx?ID={0}"></asp:HyperLinkColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
