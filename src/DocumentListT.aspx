<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="DocumentListT.aspx.vb" Inherits="PriteTec.DocumentListT" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>文档管理</title>
<asp:Literal id="LiteralCss" runat="server"></asp:Literal>
<script>
function folderisok() {
  if (document.getElementById("TxtCreate").value.replace(/\s/g, "") == "") { alert("请输入目录名称！"); return false; }
  return true;
}
// 目录有变：刷新左边的目录树（和本页）
function gorefresh() { if (window.parent != window) window.parent.location.reload(); }
function imgresize(img) { if (img.width > 100) { img.height = img.height * 100 / img.width; img.width = 100; } }
function jsuserd(path) { prompt("文件地址：", path); }
</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<table width="100%" border="0" cellpadding="3">
<tr><td>当前目录 <asp:TextBox id="TxtPath" runat="server" Width="260"></asp:TextBox>
 <asp:Button id="Btndel" runat="server" Text="删除目录"></asp:Button>
 &nbsp; 新目录 <asp:TextBox id="TxtCreate" runat="server" Width="120"></asp:TextBox>
 <asp:Button id="BtnCreate" runat="server" Text="建立目录"></asp:Button>
 &nbsp; <asp:Button id="btnUpload" runat="server" Text="上传文件"></asp:Button></td></tr>
<tr><td>显示：<asp:LinkButton id="Btnall" runat="server">全部</asp:LinkButton>
 <asp:LinkButton id="btnimg" runat="server">图片</asp:LinkButton>
 <asp:LinkButton id="Btnswf" runat="server">动画</asp:LinkButton>
 <asp:LinkButton id="btnavi" runat="server">影音</asp:LinkButton>
 <asp:LinkButton id="btnother" runat="server">其它</asp:LinkButton>
 <asp:LinkButton id="btnxixin" runat="server" Visible="False">详细</asp:LinkButton>
 <asp:TextBox id="TxtFileType" runat="server" Visible="False"></asp:TextBox>
 &nbsp; <asp:Literal id="Literalall" runat="server"></asp:Literal>
 <asp:DropDownList id="DrpPage" runat="server" AutoPostBack="True"></asp:DropDownList></td></tr>
</table>
<asp:DataList id="DataShow" runat="server" RepeatColumns="4" RepeatDirection="Horizontal" CellPadding="6">
<ItemTemplate>
<div><%# DataBinder.Eval(Container.DataItem, "FSrc") %></div>
<div><%# DataBinder.Eval(Container.DataItem, "FName") %></div>
<div><%# DataBinder.Eval(Container.DataItem, "FSize") %> <%# DataBinder.Eval(Container.DataItem, "FType") %></div>
<div><%# DataBinder.Eval(Container.DataItem, "FDate") %></div>
<div><asp:LinkButton id="LnkReName" runat="server" CommandName="ReName">更名</asp:LinkButton>
 <asp:LinkButton id="LnkDelFile" runat="server" CommandName="DelFile" OnClientClick="return confirm('您确实要删除这个文件吗？');">删除</asp:LinkButton></div>
</ItemTemplate>
</asp:DataList>
<asp:Literal id="Literal1" runat="server"></asp:Literal>
</form>
</body>
</html>
