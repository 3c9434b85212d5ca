// Stand-in for the site's assets/PopupWindow.js (outside client script, held nowhere; README): a box shown over the page
// at a place, closed again by a click outside it. Used by CalendarPopup.js.
function PopupWindow() {
  this.box = null;
}
// Shows the element content in the box at page position x, y.
PopupWindow.prototype.show = function (content, x, y) {
  var self = this;
  if (!this.box) {
    this.box = document.createElement("div");
    this.box.style.cssText = "position:absolute;z-index:10000;background:#fff;border:1px solid #888;padding:2px;font:12px sans-serif";
    document.addEventListener("mousedown", function (e) {
      if (self.box.parentNode && !self.box.contains(e.target)) self.hide();
    });
  }
  this.box.innerHTML = "";
  this.box.appendChild(content);
  this.box.style.left = x + "px";
  this.box.style.top = y + "px";
  if (!this.box.parentNode) document.body.appendChild(this.box);
};
PopupWindow.prototype.hide = function () {
  if (this.box && this.box.parentNode) this.box.parentNode.removeChild(this.box);
};
