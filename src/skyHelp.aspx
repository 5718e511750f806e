<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="skyHelp.aspx.vb" Inherits="PriteTec.skyHelp" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>使用帮助</title></head>
<body>
<h3>使用帮助</h3>
<ol>
<li>管理员先在“系统设置”中填写学校名称、管理员登录名与每页显示条数。</li>
<li>在“教务管理”中依次增加学期（并设为默认学期）、院系、班级和课程。</li>
<li>在“学生教师”中逐个或按班级批量增加学生，逐个或批量增加教师；学生与教师用学号/编号或姓名登录。</li>
<li>列表页勾选记录后可删除；在列表中直接修改后点“保存本页修改”可批量更新。</li>
<li>“数据库维护”可执行查询、备份数据库和清空数据，清空前请先备份。</li>
</ol>
<p><a href="javascript:history.go(-1);">返回</a></p>
</body>
</html>
