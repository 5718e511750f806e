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
