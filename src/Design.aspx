<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Design.aspx.vb" Inherits="PriteTec.Admin_Design" EnableEventValidation="false" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>系统设置</title>
<script>
function Js0451sky() {
  var ids = ["TxtPage", "txtstudent", "txtteacher"];
  for (var i = 0; i < ids.length; i++) {
    var v = document.getElementById(ids[i]).value;
    if (v == "" || isNaN(v)) { alert("每页显示条数和百分比必须是数字！"); return false; }
  }
  return true;
}
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<h3>系统设置</h3>
<table border="0" cellpadding="3">
<tr><td>学校名称</td><td><asp:TextBox id="TxtSName" runat="server" Columns="40"></asp:TextBox></td></tr>
<tr><td>管理员登录名</td><td><asp:TextBox id="TxtUserName" runat="server"></asp:TextBox></td></tr>
<tr><td>管理员密码</td><td><asp:TextBox id="TxtUserPwd" runat="server"></asp:TextBox></td></tr>
<tr><td>每页显示条数</td><td><asp:TextBox id="TxtPage" runat="server"></asp:TextBox></td></tr>
<tr><td>联系电话</td><td><asp:TextBox id="TxtTel" runat="server"></asp:TextBox></td></tr>
<tr><td>邮件地址</td><td><asp:TextBox id="TxtEMail" runat="server"></asp:TextBox></td></tr>
<tr><td>邮件密码</td><td><asp:TextBox id="TxtEMailPwd" runat="server"></asp:TextBox></td></tr>
<tr><td>邮件服务器</td><td><asp:TextBox id="TxtEMailSmtp" runat="server"></asp:TextBox></td></tr>
<tr><td>技术支持</td><td><asp:TextBox id="TxtJSzhichi" runat="server" Columns="40"></asp:TextBox></td></tr>
<tr><td>版权信息</td><td><asp:TextBox id="TxtBanquan" runat="server" Columns="40"></asp:TextBox></td></tr>
<tr><td>学生评价比例(%)</td><td><asp:TextBox id="txtstudent" runat="server"></asp:TextBox></td></tr>
<tr><td>教师评价比例(%)</td><td><asp:TextBox id="txtteacher" runat="server"></asp:TextBox></td></tr>
<tr><td>功能开关</td><td><asp:CheckBoxList id="ChkSelect" runat="server" RepeatColumns="5"></asp:CheckBoxList></td></tr>
<tr><td>注册码</td><td><asp:TextBox id="TxtLic" runat="server" Columns="40"></asp:TextBox></td></tr>
<tr><td>已注册</td><td><asp:RadioButton id="RadYes" runat="server" GroupName="Sreg" Text="是"></asp:RadioButton> <asp:RadioButton id="RadNo" runat="server" GroupName="Sreg" Text="否"></asp:RadioButton></td></tr>
<tr><td></td><td><asp:Button id="BtnOk" runat="server" Text="确认修改"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
