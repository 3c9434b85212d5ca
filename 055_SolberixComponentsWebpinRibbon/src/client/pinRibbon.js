// pinRibbon client: builds the ribbon from ribbonXML (tabs, groups, buttons, menus) into the element with the ribbon's id.
function pinRibbon(id) { this.id = id; this.ribbonXML = ''; this.skin = 0; this.imageUrl = ''; this.tabs = []; }
pinRibbon.prototype.create = function () {
  var host = document.getElementById(this.id);
  if (!host) return;
  var xml = new DOMParser().parseFromString(this.ribbonXML, 'text/xml');
  var tabs = xml.getElementsByTagName('tab');
  var bar = document.createElement('div'), body = document.createElement('div');
  bar.className = 'pinTabBar'; body.className = 'pinRibbonBody pinSkin' + this.skin;
  host.appendChild(bar); host.appendChild(body);
  for (var i = 0; i < tabs.length; i++)
    if (tabs[i].getAttribute('visible') != 'false') this.tabs.push(new pinTab(this, tabs[i], bar, body));
  if (this.tabs.length) this.tabs[0].select();
};
pinRibbon.prototype.label = function (node) { return node.getAttribute('label') || ''; };
pinRibbon.prototype.control = function (node, parent) {
  var n = node.nodeName, i;
  if (node.nodeType != 1) return;
  if (n == 'separator') { var s = document.createElement('span'); s.className = 'pinSeparator'; parent.appendChild(s); return; }
  if (n == 'box' || n == 'buttonGroup') { for (i = 0; i < node.childNodes.length; i++) this.control(node.childNodes[i], parent); return; }
  if (n == 'menu' || n == 'splitButton' || n == 'dropDown' || n == 'gallery' || n == 'dynamicMenu') { new pinMenu(this, node, parent); return; }
  var b = document.createElement('button'), r = this;
  b.type = 'button';
  b.className = 'pinButton' + (node.getAttribute('size') == 'large' ? ' pinLarge' : '');
  b.title = node.getAttribute('screentip') || node.getAttribute('supertip') || node.getAttribute('tip') || '';
  if (node.getAttribute('image')) { var img = document.createElement('img'); img.src = this.imageUrl + node.getAttribute('image'); b.appendChild(img); }
  b.appendChild(document.createTextNode(this.label(node)));
  b.disabled = node.getAttribute('enabled') == 'false';
  if (node.getAttribute('visible') == 'false') b.style.display = 'none';
  b.onclick = function () { r.itemClick(node); };
  parent.appendChild(b);
  return b;
};
pinRibbon.prototype.itemClick = function (node) {
  var f = this.clientItemClickEvent && window[this.clientItemClickEvent];
  if (f) f(node.getAttribute('id'), node.getAttribute('tag'), this);
};
