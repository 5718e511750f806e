<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="StudentMInfo.aspx.vb" Inherits="PriteTec.StudentMInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>我的资料（学生）</title>
<script src="/js/sky.js"></script>
<script>
function SkyStudent() {
  if (document.getElementById("TxtAddNum").value.length < 7) { alert("学号至少7位！"); return false; }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>我的资料（学生）</h3>
<table border="0" cellpadding="3">
<tr><td>院系</td><td><asp:DropDownList id="DrpSearch" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择院系</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>班级</td><td><asp:DropDownList id="DrpBj" runat="server" AutoPostBack="True"><asp:ListItem Value="0">请选择班级</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>学号</td><td><asp:TextBox id="TxtAddNum" runat="server"></asp:TextBox></td></tr>
<tr><td>学制</td><td><asp:TextBox id="TxtXZ" runat="server"></asp:TextBox></td></tr>
<tr><td>学历</td><td><asp:TextBox id="TxtXL" runat="server"></asp:TextBox></td></tr>
<tr><td>民族</td><td><asp:TextBox id="TxtMZ" runat="server"></asp:TextBox></td></tr>
<tr><td>入学时间</td><td><asp:TextBox id="TxtInDate" runat="server"></asp:TextBox></td></tr>
<tr><td>毕业学校</td><td><asp:TextBox id="TxtByxx" runat="server"></asp:TextBox></td></tr>
<tr><td>登录密码</td><td><asp:TextBox id="TextBox1" runat="server"></asp:TextBox></td></tr>
<tr><td>姓名</td><td><asp:TextBox id="TextBox2" runat="server"></asp:TextBox></td></tr>
<tr><td>身份证号</td><td><asp:TextBox id="TextBox3" runat="server"></asp:TextBox></td></tr>
<tr><td>性别</td><td><asp:TextBox id="TextBox4" runat="server"></asp:TextBox></td></tr>
<tr><td>出生日期</td><td><asp:TextBox id="TextBox5" runat="server"></asp:TextBox></td></tr>
<tr><td>联系电话</td><td><asp:TextBox id="TextBox6" runat="server"></asp:TextBox></td></tr>
<tr><td>电子邮件</td><td><asp:TextBox id="TextBox7" runat="server"></asp:TextBox></td></tr>
<tr><td>工作单位</td><td><asp:TextBox id="TextBox8" runat="server"></asp:TextBox></td></tr>
<tr><td>职务</td><td><asp:TextBox id="TextBox9" runat="server"></asp:TextBox></td></tr>
<tr><td>单位地址</td><td><asp:TextBox id="TextBox10" runat="server"></asp:TextBox></td></tr>
<tr><td>单位电话</td><td><asp:TextBox id="TextBox11" runat="server"></asp:TextBox></td></tr>
<tr><td>家庭住址</td><td><asp:TextBox id="TextBox12" runat="server"></asp:TextBox></td></tr>
<tr><td>家庭电话</td><td><asp:TextBox id="TextBox13" runat="server"></asp:TextBox></td></tr>
<tr><td>政治面貌</td><td><asp:TextBox id="TextBox14" runat="server"></asp:TextBox></td></tr>
<tr><td>照片</td><td><asp:TextBox id="TextBox15" runat="server"></asp:TextBox></td></tr>
<tr><td>邮政编码</td><td><asp:TextBox id="TextBox16" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="保存"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
