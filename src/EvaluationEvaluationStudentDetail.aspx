<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="EvaluationEvaluationStudentDetail.aspx.vb" Inherits="PriteTec.DetailEdit" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>选项分值</title>
<base target="_self"></head>
<body>
<form id="Form1" method="post" runat="server">
<h4><asp:Literal id="litTitle" runat="server">请输入各选项的分值</asp:Literal></h4>
<table>
<tr><td>1</td><td><asp:TextBox id="TextBox1" runat="server"></asp:TextBox></td></tr>
<tr><td>2</td><td><asp:TextBox id="TextBox2" runat="server"></asp:TextBox></td></tr>
<tr><td>3</td><td><asp:TextBox id="TextBox3" runat="server"></asp:TextBox></td></tr>
<tr><td>4</td><td><asp:TextBox id="TextBox4" runat="server"></asp:TextBox></td></tr>
<tr><td>5</td><td><asp:TextBox id="TextBox5" runat="server"></asp:TextBox></td></tr>
<tr><td>6</td><td><asp:TextBox id="TextBox6" runat="server"></asp:TextBox></td></tr>
<tr><td>7</td><td><asp:TextBox id="TextBox7" runat="server"></asp:TextBox></td></tr>
<tr><td>8</td><td><asp:TextBox id="TextBox8" runat="server"></asp:TextBox></td></tr>
<tr><td>9</td><td><asp:TextBox id="TextBox9" runat="server"></asp:TextBox></td></tr>
<tr><td>10</td><td><asp:TextBox id="TextBox10" runat="server"></asp:TextBox></td></tr>
<tr><td colspan="2"><asp:Button id="btnSubmit" runat="server" Text="确定"></asp:Button></td></tr>
</table>
<asp:Literal id="LiteralScript" runat="server"></asp:Literal>
</form>
</body>
</html>
