<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Show.aspx.vb" Inherits="PriteTec.Show" %>
<asp:Literal id="LiteralShow" runat="server"></asp:Literal>
