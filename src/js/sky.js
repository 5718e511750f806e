// Client functions that SkyEduBase writes into the list pages (SkyShowDefaultInfo, SkyToolColorChange).
var currentcolor = "";

// The row checkboxes of the page's grid (template control ChkSelect).
function skyCheckBoxes() {
  var list = [], inputs = document.getElementsByTagName("input");
  for (var i = 0; i < inputs.length; i++)
    if (inputs[i].type == "checkbox" && inputs[i].id.indexOf("ChkSelect") >= 0) list.push(inputs[i]);
  return list;
}

// 全选: every row follows the "checkSelect" box.
function skySelectCheckList() {
  var all = document.getElementById("checkSelect"), boxes = skyCheckBoxes();
  for (var i = 0; i < boxes.length; i++) boxes[i].checked = all.checked;
}

// 1 新增, 2 修改, 3 删除: modify and delete need a checked row; delete asks first.
function skyDataGridList(kind) {
  if (kind == 1) return true;
  var boxes = skyCheckBoxes(), n = 0;
  for (var i = 0; i < boxes.length; i++) if (boxes[i].checked) n++;
  if (n == 0) { alert("请先选择记录！"); return false; }
  if (kind == 3) return confirm("确定删除选中的 " + n + " 条记录吗？");
  return true;
}

// Grid row highlight under the mouse.
var skyRow = null;
function changeto() {
  var e = window.event, el = e ? (e.srcElement || e.target) : null;
  while (el && el.tagName != "TR") el = el.parentNode;
  if (!el || el == skyRow) return;
  changeback();
  skyRow = el; currentcolor = el.style.backgroundColor; el.style.backgroundColor = "#EEF3FF";
}
function changeback() {
  if (skyRow) { skyRow.style.backgroundColor = currentcolor; skyRow = null; }
}

// Date fields (onclick "ShowCalendar(this.id);"): asks for the date, today by default.
function ShowCalendar(id) {
  var el = document.getElementById(id), d = new Date();
  var v = prompt("请输入日期（年-月-日）：", el.value || (d.getFullYear() + "-" + (d.getMonth() + 1) + "-" + d.getDate()));
  if (v != null) el.value = v;
}

// Question-bank sorts (School_ExamSort, ExamSortSmall): add (1) or modify (2) needs a name and a numeric order.
function SkyExamSortCheck(n) {
  if (document.getElementById("TxtTerm" + n).value.replace(/\s/g, "") == "") { alert("请输入分类名称！"); return false; }
  if (!/^\s*\d+\s*$/.test(document.getElementById("TxtShowID" + n).value)) { alert("显示顺序必须是数字！"); return false; }
  return true;
}
function SkyExamSort1() { return SkyExamSortCheck(1); }
function SkyExamSort2() { return SkyExamSortCheck(2); }

// Course offering (Admin_CourseInfo, Admin_CourseInfoM): 开课周期 0 全部学期, 1 单双周 shows 开课周, 2 开课时间 shows the dates.
function SkyCourseChange(drp) {
  var week = document.getElementById("SkyCWeekBox"), dates = document.getElementById("SkyCDateBox");
  if (week) week.style.display = drp.value == "1" ? "" : "none";
  if (dates) dates.style.display = drp.value == "2" ? "" : "none";
}

// Message compose pages (BoxIn, StudentSendBox): a double-clicked user joins the recipients (EasyMail_To).
function addit(id) {
  var to = document.getElementById("EasyMail_To"), list = to.value == "" ? [] : to.value.split(",");
  if (list.indexOf(id) < 0) list.push(id);
  to.value = list.join(",");
}

// Online exam (ExamPapersShow, ExamScoreShow): an answered question (inputs SkyExamItem_<id>) marks its box skyD_<id>.
function skyShowState(obj) {
  var div = document.getElementById("skyD_" + obj.name.substring(obj.name.lastIndexOf("_") + 1));
  if (!div) return;
  var inputs = document.getElementsByName(obj.name), done = false;
  for (var i = 0; i < inputs.length; i++)
    if (inputs[i].type == "radio" || inputs[i].type == "checkbox" ? inputs[i].checked : inputs[i].value != "") done = true;
  div.style.backgroundColor = done ? "#66CC66" : "";
}

// Timetable pages (TsCouserStudent, TsCouserTeacher): the close button.
function SkyClose() {
  if (window.opener) window.close(); else history.back();
  return false;
}

// Excel pages (excel_score, excel_student): the import needs the file's path, the export a class (and a course).
function SkyExcelStudent() {
  if (document.getElementById("TxtExcel").value.replace(/\s/g, "") == "") { alert("请输入Excel文件的路径！"); return false; }
  return confirm("确定导入Excel文件中的数据吗？");
}
function SkyExcelStudentOut() {
  var drp = document.getElementById("DrpCoruse") || document.getElementById("DrpClass");
  if (drp.value == "0") { alert(drp.id == "DrpClass" ? "请选择需要导出的班级！" : "请选择需要导出的课程！"); return false; }
  return true;
}
