<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ScoreAdmin_ScoreInfo.aspx.vb" Inherits="PriteTec.ScoreAdmin_ScoreInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>成绩输入</title>
<script src="/js/sky.js"></script>
<script>
function skyIsNum(id) { var v = document.getElementById(id).value; return v != "" && !isNaN(v); }
function SkySaveDB() { return confirm("确定保存本页所有学生的成绩吗？"); }
function SkySaveDB1() { if (!skyIsNum("TxtSet")) { alert("请输入数字！"); return false; } return true; }
function SkySaveDB2() { return true; }
function SkySaveDB3() { if (!skyIsNum("TxTCC")) { alert("请输入百分比数字！"); return false; } return true; }
function SkySaveDB4() {
  var ids = ["TxtPs", "TxtZy", "TxtQZ", "TxtQM"];
  for (var i = 0; i < ids.length; i++) if (!skyIsNum(ids[i])) { alert("请输入各项成绩所占的百分比！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">成绩输入</asp:Literal></h3>
<table width="90%" border="0" cellpadding="3">
<tr><td>课程编号：<asp:Literal id="LiteralNum" runat="server"></asp:Literal></td>
<td>课程名称：<asp:Literal id="LiteralfName" runat="server"></asp:Literal></td>
<td>教师：<asp:Literal id="LiteralTeacher" runat="server"></asp:Literal></td></tr>
<tr><td>学期：<asp:Literal id="LiteralTerm" runat="server"></asp:Literal></td>
<td>院系：<asp:Literal id="LiteralYx" runat="server"></asp:Literal></td>
<td>班级：<asp:Literal id="LiteralClass" runat="server"></asp:Literal></td></tr>
</table>
<asp:Literal id="LiteralInfo" runat="server"></asp:Literal>
<table width="90%" border="0" cellpadding="3">
<tr><td>
<asp:DropDownList id="DrpSScore" runat="server">
  <asp:ListItem Value="1">综合成绩</asp:ListItem><asp:ListItem Value="2">期末成绩</asp:ListItem><asp:ListItem Value="3">期中成绩</asp:ListItem><asp:ListItem Value="4">作业成绩</asp:ListItem><asp:ListItem Value="5">平时成绩</asp:ListItem>
</asp:DropDownList>
全部设为 <asp:TextBox id="TxtSet" runat="server" Width="50"></asp:TextBox> <asp:Button id="Button1" runat="server" Text="全部相同"></asp:Button>
复制到 <asp:DropDownList id="DrpSScore1" runat="server">
  <asp:ListItem Value="1">综合成绩</asp:ListItem><asp:ListItem Value="2">期末成绩</asp:ListItem><asp:ListItem Value="3">期中成绩</asp:ListItem><asp:ListItem Value="4">作业成绩</asp:ListItem><asp:ListItem Value="5">平时成绩</asp:ListItem>
</asp:DropDownList> <asp:Button id="Button2" runat="server" Text="复制"></asp:Button>
</td></tr>
<tr><td>
按 <asp:TextBox id="TxTCC" runat="server" Width="50"></asp:TextBox>% 折算到 <asp:DropDownList id="DrpSScore2" runat="server">
  <asp:ListItem Value="1">综合成绩</asp:ListItem><asp:ListItem Value="2">期末成绩</asp:ListItem><asp:ListItem Value="3">期中成绩</asp:ListItem><asp:ListItem Value="4">作业成绩</asp:ListItem><asp:ListItem Value="5">平时成绩</asp:ListItem>
</asp:DropDownList> <asp:Button id="Button3" runat="server" Text="百分比转化"></asp:Button>
</td></tr>
<tr><td>
综合成绩 = 平时 <asp:TextBox id="TxtPs" runat="server" Width="40"></asp:TextBox>% + 作业 <asp:TextBox id="TxtZy" runat="server" Width="40"></asp:TextBox>%
 + 期中 <asp:TextBox id="TxtQZ" runat="server" Width="40"></asp:TextBox>% + 期末 <asp:TextBox id="TxtQM" runat="server" Width="40"></asp:TextBox>%
 <asp:Button id="Button4" runat="server" Text="计算综合成绩"></asp:Button>
</td></tr>
<tr><td><asp:Button id="BtnSave" runat="server" Text="保存成绩"></asp:Button></td></tr>
</table>
<table width="90%" border="0"><tr>
<td><asp:Literal id="LSelectAll" runat="server" Visible="False"></asp:Literal></td>
<td align="right"><asp:LinkButton id="LnkBAdd" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBModify" runat="server" Visible="False"></asp:LinkButton>
 <asp:LinkButton id="LnkBDelete" runat="server" Visible="False"></asp:LinkButton></td>
</tr></table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="90%" CellPadding="3" BorderWidth="1">
<HeaderStyle Font-Bold="True"></HeaderStyle>
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
<asp:BoundColumn DataField="UserID" HeaderText="学生学号"></asp:BoundColumn>
<asp:BoundColumn DataField="UserName" HeaderText="学生姓名"></asp:BoundColumn>
<asp:TemplateColumn HeaderText="平时成绩"><ItemTemplate><asp:TextBox id="Textbox5" runat="server" Width="60" Text='<%# DataBinder.Eval(Container.DataItem, "ScorePs") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="作业成绩"><ItemTemplate><asp:TextBox id="Textbox4" runat="server" Width="60" Text='<%# DataBinder.Eval(Container.DataItem, "ScoreZy") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="期中成绩"><ItemTemplate><asp:TextBox id="Textbox3" runat="server" Width="60" Text='<%# DataBinder.Eval(Container.DataItem, "ScoreQZ") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="期末成绩"><ItemTemplate><asp:TextBox id="Textbox2" runat="server" Width="60" Text='<%# DataBinder.Eval(Container.DataItem, "ScoreQM") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="综合成绩"><ItemTemplate><asp:TextBox id="Textbox1" runat="server" Width="60" Text='<%# DataBinder.Eval(Container.DataItem, "ScoreZH") %>'></asp:TextBox></ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<asp:Button id="BtnSave1" runat="server" Text="保存成绩"></asp:Button>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:TextBox id="TextBox1" runat="server" Visible="False"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Visible="False"></asp:Button>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
