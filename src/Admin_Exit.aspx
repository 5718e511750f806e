<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Admin_Exit.aspx.vb" Inherits="PriteTec.AdminExit" %>
