// pinRibbon client: one tab, its header in the tab bar and its panel of groups.
function pinTab(ribbon, node, bar, body) {
  var t = this, i, j;
  this.ribbon = ribbon;
  this.head = document.createElement('span');
  this.head.appendChild(document.createTextNode(ribbon.label(node)));
  this.head.onclick = function () { t.select(); };
  this.panel = document.createElement('div');
  this.panel.className = 'pinTabPanel';
  bar.appendChild(this.head); body.appendChild(this.panel);
  for (i = 0; i < node.childNodes.length; i++) {
    var g = node.childNodes[i];
    if (g.nodeName != 'group' || g.getAttribute('visible') == 'false') continue;
    var group = document.createElement('div'), content = document.createElement('div'), label = document.createElement('div');
    group.className = 'pinGroup'; content.className = 'pinGroupContent'; label.className = 'pinGroupLabel';
    label.appendChild(document.createTextNode(ribbon.label(g)));
    for (j = 0; j < g.childNodes.length; j++) ribbon.control(g.childNodes[j], content);
    group.appendChild(content); group.appendChild(label); this.panel.appendChild(group);
  }
}
pinTab.prototype.select = function () {
  var tabs = this.ribbon.tabs;
  for (var i = 0; i < tabs.length; i++) { tabs[i].head.className = 'pinTab'; tabs[i].panel.style.display = 'none'; }
  this.head.className = 'pinTab pinTabSelected';
  this.panel.style.display = '';
};
