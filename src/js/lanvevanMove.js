// Shows a notice in a box at the top of the page (SkyToolAlertMessDiv); a click closes it.
function setTexttoDiv(text) {
  if (!document.body) { window.addEventListener("load", function () { setTexttoDiv(text); }); return; }
  var div = document.createElement("div");
  div.style.cssText = "position:absolute;top:10px;left:10px;right:10px;padding:8px;border:1px solid #F90;background:#FFC;z-index:99";
  div.innerHTML = text;
  div.onclick = function () { div.parentNode.removeChild(div); };
  document.body.appendChild(div);
}
