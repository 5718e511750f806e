<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="skyAbout.aspx.vb" Inherits="PriteTec.skyAbout" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>关于系统</title></head>
<body>
<h3>关于系统</h3>
<p>教务管理系统：学期、院系、班级与课程管理，学生与教师信息，在线考试，成绩管理，教学评价，站内信件，文档管理，课程表与报表打印。</p>
<p>用户分为学生、教师和管理员三类，各自登录后看到本身份可用的菜单。</p>
<p><a href="javascript:history.go(-1);">返回</a></p>
</body>
</html>
