<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="TeacherPjrkInfo.aspx.vb" Inherits="PriteTec.TeacherPjrkInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>课程评价</title>
<script src="/js/sky.js"></script>
<script>
// 每一项评价内容都要选一个分值
function InDateInfo() {
  var ids = document.getElementById("TextBoxN").value.split("*");
  for (var i = 0; i < ids.length; i++) {
    if (ids[i] == "") continue;
    var r = document.getElementsByName("rad" + ids[i]), ok = false;
    for (var j = 0; j < r.length; j++) if (r[j].checked) ok = true;
    if (!ok) { alert("请对每一项评价内容选择分值！"); return false; }
  }
  return confirm("确定提交评价吗？");
}
</script></head>
<body>
<form id="Form1" method="post" runat="server">
<h3><asp:Literal id="LitTitle" runat="server">课程评价</asp:Literal></h3>
<table>
<tr><td>课程编号</td><td><asp:Literal id="Literal1" runat="server"></asp:Literal></td><td>课程名称</td><td><asp:Literal id="Literal2" runat="server"></asp:Literal></td></tr>
<tr><td>教师编号</td><td><asp:Literal id="Literal3" runat="server"></asp:Literal></td><td>任课教师</td><td><asp:Literal id="Literal8" runat="server"></asp:Literal></td></tr>
<tr><td>学期</td><td><asp:Literal id="Literal4" runat="server"></asp:Literal></td><td>院系</td><td><asp:Literal id="Literal5" runat="server"></asp:Literal></td></tr>
<tr><td>班级</td><td><asp:Literal id="Literal6" runat="server"></asp:Literal></td><td>教室</td><td><asp:Literal id="Literal7" runat="server"></asp:Literal></td></tr>
</table>
<asp:DataGrid id="DataArtList" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3">
<Columns>
  <asp:BoundColumn DataField="ID" HeaderText="序号"></asp:BoundColumn>
  <asp:BoundColumn DataField="ScMain" HeaderText="评价项目"></asp:BoundColumn>
  <asp:BoundColumn DataField="SContent1" HeaderText="评价内容"></asp:BoundColumn>
  <asp:TemplateColumn HeaderText="分值"><ItemTemplate>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore1") %>'><%# DataBinder.Eval(Container, "DataItem.SScore1") %>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore2") %>'><%# DataBinder.Eval(Container, "DataItem.SScore2") %>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore3") %>'><%# DataBinder.Eval(Container, "DataItem.SScore3") %>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore4") %>'><%# DataBinder.Eval(Container, "DataItem.SScore4") %>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore5") %>'><%# DataBinder.Eval(Container, "DataItem.SScore5") %>
    <input type="radio" name='rad<%# DataBinder.Eval(Container, "DataItem.ID") %>' value='<%# DataBinder.Eval(Container, "DataItem.SScore6") %>'><%# DataBinder.Eval(Container, "DataItem.SScore6") %>
  </ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Literal id="LiteralFY" runat="server"></asp:Literal>
<div style="display:none"><asp:TextBox id="TextBoxN" runat="server"></asp:TextBox><asp:TextBox id="TextBox1" runat="server"></asp:TextBox><asp:Button id="BtnSearch" runat="server" Text="查询"></asp:Button></div>
<p><asp:Button id="BtnSave" runat="server" Text="提交评价"></asp:Button> <a href="TeacherPjrk.aspx">返回</a></p>
<asp:Literal id="LitFc" runat="server"></asp:Literal>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
