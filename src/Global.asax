<%@ Application Codebehind="Global.asax.vb" Inherits="PriteTec.Global" Language="vb" %>
