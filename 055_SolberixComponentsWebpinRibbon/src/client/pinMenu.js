// pinRibbon client: a drop-down menu (menu, splitButton, dropDown, gallery); a clientDynamicMenuEvent may fill it when opened.
function pinMenu(ribbon, node, parent) {
  var m = this, i;
  this.button = document.createElement('button');
  this.button.type = 'button';
  this.button.className = 'pinButton pinMenuButton' + (node.getAttribute('size') == 'large' ? ' pinLarge' : '');
  this.button.appendChild(document.createTextNode(ribbon.label(node) + ' \u25BE'));
  this.button.disabled = node.getAttribute('enabled') == 'false';
  if (node.getAttribute('visible') == 'false') this.button.style.display = 'none';
  this.list = document.createElement('div');
  this.list.className = 'pinMenu';
  this.list.style.display = 'none';
  for (i = 0; i < node.childNodes.length; i++) {
    var b = ribbon.control(node.childNodes[i], this.list);
    if (b) b.onmouseup = function () { m.list.style.display = 'none'; };
  }
  this.button.onclick = function () {
    var f = ribbon.clientDynamicMenuEvent && window[ribbon.clientDynamicMenuEvent];
    if (f) f(node.getAttribute('id'), node.getAttribute('tag'), m.list);
    m.list.style.display = m.list.style.display == 'none' ? '' : 'none';
  };
  var wrap = document.createElement('span');
  wrap.className = 'pinMenuWrap';
  wrap.appendChild(this.button); wrap.appendChild(this.list); parent.appendChild(wrap);
}
