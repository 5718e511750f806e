// The folder tree of DocumentLeft.aspx: d = new dTree("d"); d.add(id, pid, name, url, title, target, icon, open);
// document.write(d) writes the nodes as nested lists of links.
function dTree(name) { this.name = name; this.nodes = []; }
dTree.prototype.add = function (id, pid, name, url, title, target) {
  this.nodes.push({ id: String(id), pid: String(pid), name: name, url: url, target: target });
};
// The nodes under pid (the roots: the nodes whose parent is not in the tree).
dTree.prototype.list = function (pid) {
  var ids = {}, html = "";
  for (var i = 0; i < this.nodes.length; i++) ids[this.nodes[i].id] = true;
  for (var i = 0; i < this.nodes.length; i++) {
    var n = this.nodes[i];
    if (pid == null ? ids[n.pid] : n.pid != pid) continue;
    html += "<li>" + (n.url ? "<a href=\"" + n.url + "\" target=\"" + (n.target || "") + "\">" + n.name + "</a>" : n.name) + this.list(n.id) + "</li>";
  }
  return html == "" ? "" : "<ul>" + html + "</ul>";
};
dTree.prototype.toString = function () { return "<div class=\"dtree\">" + this.list(null) + "</div>"; };
