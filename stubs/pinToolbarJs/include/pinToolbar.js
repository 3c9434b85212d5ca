// Stand-in for the toolbar client library that the site's record screens load from toolbar/include/pinToolbar.js
// (laid out by web/layout). The screens' script (040 clsScreenWizard AddToolBar: toolbarCreate, LoadToolBar, onSave ...)
// calls only these members: objToolbars (backcolor, createToolbar, createSeparator, createButton, createLabel, add,
// create, getElementByTag) and its items (enabled, imageDisabled, setEnabled, setStatus, setSelectedText).
// Plain DOM: create() draws each toolbar into the page's <div id="toolbar">. A button runs its action as the callers
// write it: "xxx=11;onSave" ends in the function to call, "xxx=11;onSave();" calls it; a disabled button does nothing.
// Where a button's image is missing, its title shows. No key file is asked for.
var objToolbars = (function () {
  var made = [];

  function Item(kind, text, image, action, title, tag) {
    this.kind = kind; this.text = text || ""; this.image = image || ""; this.action = action || "";
    this.title = title || ""; this.tag = tag || ""; this.enabled = true; this.imageDisabled = ""; this.status = false;
  }
  Object.defineProperty(Item.prototype, "enabled", {   // the callers also set it directly (onSave)
    get: function () { return this._enabled; }, set: function (on) { this._enabled = !!on; this.draw(); } });
  Item.prototype.setEnabled = function (on) { this.enabled = on; };
  Item.prototype.setStatus = function (on) { this.status = !!on; this.draw(); };        // a button shown pressed
  Item.prototype.setSelectedText = function (text) { this.text = text; this.draw(); };  // the text a list shows
  Item.prototype.run = function () {
    if (!this.enabled || !this.action) return;
    var f = (0, eval)(this.action);
    if (typeof f === "function") f();
  };
  Item.prototype.render = function () {
    var item = this, el = document.createElement("span");
    el.className = "pin" + this.kind;
    if (this.title) el.title = this.title;
    if (this.tag) el.setAttribute("data-tag", this.tag);
    if (this.image) {
      this.img = document.createElement("img");
      this.img.alt = "";
      this.img.onerror = function () { this.style.display = "none"; if (!item.text) item.label.textContent = item.title; };
      el.appendChild(this.img);
    }
    this.label = document.createElement("span");
    el.appendChild(this.label);
    if (this.kind === "Button") el.onclick = function () { item.run(); return false; };
    this.el = el;
    this.draw();
    return el;
  };
  Item.prototype.draw = function () {
    if (!this.el) return;
    if (this.kind === "Button") this.el.className = "pinButton" + (this.enabled ? "" : " pinDisabled") + (this.status ? " pinPressed" : "");
    if (this.img) {
      var src = !this.enabled && this.imageDisabled ? this.imageDisabled : this.image;
      if (this.img.getAttribute("src") !== src) { this.img.style.display = ""; this.img.src = src; }
    }
    this.label.innerHTML = this.text;
    if (!this.text && this.img && this.img.style.display === "none") this.label.textContent = this.title;
  };

  return {
    backcolor: "ButtonFace",
    toolbars: [],
    createToolbar: function () {
      var bar = { design: "", border: true, height: 0, items: [], add: function (item) { this.items.push(item); return item; } };
      made.push(bar);
      return bar;
    },
    createSeparator: function (image) { return new Item("Separator", "", image); },
    createButton: function (text, image, action, title, tag) { return new Item("Button", text, image, action, title, tag); },
    createLabel: function (html) { return new Item("Label", html); },
    add: function (bar) { this.toolbars.push(bar); return bar; },
    getElementByTag: function (tag) {
      for (var i = 0; i < made.length; i++)
        for (var j = 0; j < made[i].items.length; j++)
          if (made[i].items[j].tag === tag) return made[i].items[j];
      return null;
    },
    create: function () {
      var place = document.getElementById("toolbar");
      if (!place) { place = document.createElement("div"); document.body.insertBefore(place, document.body.firstChild); }
      place.innerHTML = "";
      for (var i = 0; i < this.toolbars.length; i++) {
        var bar = this.toolbars[i], div = document.createElement("div");
        div.className = "pinToolbar pinDesign" + bar.design + (bar.border ? " pinBorder" : "");
        div.style.backgroundColor = this.backcolor;
        if (bar.height) div.style.height = bar.height + "px";
        for (var j = 0; j < bar.items.length; j++) div.appendChild(bar.items[j].render());
        place.appendChild(div);
      }
    }
  };
})();
