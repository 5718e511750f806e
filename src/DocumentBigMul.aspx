<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DocumentBigMul.aspx.vb" Inherits="PriteTec.DocumentBigMul" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>上传文件</title>
<asp:Literal id="LiteralCss" runat="server"></asp:Literal>
</head>
<body>
<form id="Form1" method="post" enctype="multipart/form-data" runat="server">
<h3>上传文件（每个不超过10M）</h3>
<table border="0" cellpadding="3">
<tr><th></th><th>文件</th><th>保存为（不含扩展名）</th></tr>
<tr><td>1</td><td><input type="file" id="File1" name="File1" runat="server"></td><td><asp:TextBox id="TxtName1" runat="server"></asp:TextBox></td></tr>
<tr><td>2</td><td><input type="file" id="File2" name="File2" runat="server"></td><td><asp:TextBox id="TxtName2" runat="server"></asp:TextBox></td></tr>
<tr><td>3</td><td><input type="file" id="File3" name="File3" runat="server"></td><td><asp:TextBox id="TxtName3" runat="server"></asp:TextBox></td></tr>
<tr><td>4</td><td><input type="file" id="File4" name="File4" runat="server"></td><td><asp:TextBox id="TxtName4" runat="server"></asp:TextBox></td></tr>
<tr><td>5</td><td><input type="file" id="File5" name="File5" runat="server"></td><td><asp:TextBox id="TxtName5" runat="server"></asp:TextBox></td></tr>
<tr><td>6</td><td><input type="file" id="File6" name="File6" runat="server"></td><td><asp:TextBox id="TxtName6" runat="server"></asp:TextBox></td></tr>
<tr><td>7</td><td><input type="file" id="File7" name="File7" runat="server"></td><td><asp:TextBox id="TxtName7" runat="server"></asp:TextBox></td></tr>
<tr><td>8</td><td><input type="file" id="File8" name="File8" runat="server"></td><td><asp:TextBox id="TxtName8" runat="server"></asp:TextBox></td></tr>
<tr><td>9</td><td><input type="file" id="File9" name="File9" runat="server"></td><td><asp:TextBox id="TxtName9" runat="server"></asp:TextBox></td></tr>
<tr><td>10</td><td><input type="file" id="File10" name="File10" runat="server"></td><td><asp:TextBox id="TxtName10" runat="server"></asp:TextBox></td></tr>
<tr><td></td><td colspan="2"><asp:CheckBox id="ChkRName" runat="server" Text="按时间自动命名"></asp:CheckBox>
 <asp:TextBox id="TxtName" runat="server" Visible="False"></asp:TextBox></td></tr>
<tr><td></td><td colspan="2"><asp:Button id="BtnUpBig" runat="server" Text="上传"></asp:Button>
 <a href="<%= Session("MeReNameGoUrl") %>">返回文件列表</a></td></tr>
</table>
<asp:ListBox id="ListBox1" runat="server" Rows="10" Width="600"></asp:ListBox>
<asp:Literal id="LitScript" runat="server"></asp:Literal>
</form>
</body>
</html>
