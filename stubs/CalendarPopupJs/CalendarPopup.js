// Stand-in for the site's assets/CalendarPopup.js (outside client script, held nowhere; README): the date buttons' calendar.
// Needs AnchorPosition.js and PopupWindow.js. Members the pages use: new CalendarPopup(), setReturnFunction(name),
// currentDate (the Date shown first, else today) and showCalendar(anchor), which shows that date's month below the element
// anchor (an id or name); a day picked closes it and calls window[name](year, month 1..12, day).
function CalendarPopup() {
  this.currentDate = null;
  this.returnFunction = null;
  this.popup = new PopupWindow();
}
CalendarPopup.prototype.setReturnFunction = function (name) {
  this.returnFunction = name;
};
CalendarPopup.prototype.showCalendar = function (anchor) {
  var d = this.currentDate instanceof Date && !isNaN(this.currentDate) ? this.currentDate : new Date();
  this.anchor = anchor;
  this.showMonth(d.getFullYear(), d.getMonth());
};
// Shows the month (0..11) of year as a table: a title row with the previous and next month, the weekdays, the days.
CalendarPopup.prototype.showMonth = function (year, month) {
  var self = this, cur = this.currentDate instanceof Date ? this.currentDate : null;
  var names = ["January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"];
  var table = document.createElement("table"), row = table.insertRow(-1), cell;
  table.cellSpacing = 0; table.cellPadding = 2;
  function link(text, action) {
    var a = document.createElement("a");
    a.href = "#"; a.textContent = text; a.style.textDecoration = "none";
    a.addEventListener("click", function (e) { e.preventDefault(); action(); });
    return a;
  }
  row.insertCell(-1).appendChild(link("<", function () { self.showMonth(year, month - 1); }));
  cell = row.insertCell(-1); cell.colSpan = 5; cell.align = "center";
  var first = new Date(year, month, 1);
  cell.textContent = names[first.getMonth()] + " " + first.getFullYear();
  row.insertCell(-1).appendChild(link(">", function () { self.showMonth(year, month + 1); }));
  row = table.insertRow(-1);
  for (var i = 0; i < 7; i++) row.insertCell(-1).textContent = "SMTWTFS".charAt(i);
  var y = first.getFullYear(), m = first.getMonth(), days = new Date(y, m + 1, 0).getDate();
  for (var day = 1 - first.getDay(); day <= days; day++) {
    if ((day + first.getDay() - 1) % 7 === 0) row = table.insertRow(-1);
    cell = row.insertCell(-1); cell.align = "right";
    if (day < 1) continue;
    cell.appendChild(link(String(day), (function (dd) {
      return function () { self.popup.hide(); window[self.returnFunction](y, m + 1, dd); };
    })(day)));
    if (cur && cur.getFullYear() === y && cur.getMonth() === m && cur.getDate() === day) cell.style.fontWeight = "bold";
  }
  var at = getAnchorPosition(this.anchor);
  this.popup.show(table, at.x, at.y);
};
