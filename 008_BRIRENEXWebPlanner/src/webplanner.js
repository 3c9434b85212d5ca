// webplanner.js: the client side of the WebPlanner, in plain form. The grid's cells are the TDs
// "R<row>C<position>", an event is the TD "I<index>" holding the DIV "RenderItem<id><index>", and
// its resize bars are "ITEM<index>RT" / "ITEM<index>RD". Every change is posted back to the
// server with the argument strings that WebPlanner.RaisePostBackEvent reads.
var wpPlanner = null, wpDrag = null, wpSel = null, wpLastCell = null, wpEvents = {};

function El(id) { return document.getElementById(id); }

function WebPlanner(name, elementID, uniqueID) {
  var a = arguments;
  this.name = name; this.id = elementID; this.uid = uniqueID;
  this.rows = a[12]; this.positions = a[13];
  this.captionNew = a[14]; this.defaultCaption = a[15]; this.inputPrompt = a[16];
  this.selColor = a[19]; this.selMode = a[21]; this.readOnly = a[23] == "True";
  this.editType = a[28]; this.posStyleRO = a[33];
  this.confirmNew = a[34] == "True"; this.confirmNewMessage = a[35];
  this.reqpar = a[40]; this.detailHeight = a[41]; this.detailWidth = a[42];
  this.editTarget = a[47]; this.viewTarget = a[48];
  this.confirmDelete = a[53] == "True"; this.confirmDeleteMessage = a[54];
}

function SetPlannerObj(p) { wpPlanner = p; }

function wpPost(arg) {
  var s = El(wpPlanner.id + "myid");
  if (s && wpSel) s.value = s.value.split("|")[0] + "|R" + wpSel.start + "|R" + wpSel.end + "|R" + wpSel.pos + "|";
  __doPostBack(wpPlanner.uid, arg);
}

// The cell "R<row>C<pos>" or event "I<index>" that holds the element of a mouse event.
function wpTarget(e) {
  var t = e.target || e.srcElement;
  while (t && t.tagName != "TABLE") {
    if (t.id && /^R\d+C\d+$/.test(t.id)) return {row: parseInt(t.id.substring(1)), pos: parseInt(t.id.substring(t.id.indexOf("C") + 1)), td: t};
    if (t.id && /^I(R\d+C\d+)?\d*$/.test(t.id)) {
      var d = t.getElementsByTagName("DIV");
      for (var i = 0; i < d.length; i++)
        if (d[i].id.indexOf("RenderItem") == 0 && wpPlanner && d[i].id.length > 10 + wpPlanner.id.length)
          return {item: parseInt(d[i].id.substring(10 + wpPlanner.id.length)), td: t};
    }
    t = t.parentNode;
  }
  return null;
}

// An event's caption and text, written into its DIV (the arguments follow WebPlanner.RenderItem).
function PE(p) {
  var a = arguments, index = a[2], div = El("RenderItem" + p.id + index);
  wpEvents[index] = {key: a[5], editRight: a[6], allowDelete: a[19], vcal: a[20], recurrent: a[23], caption: a[55]};
  if (!div || a[38]) return div;
  var html = "<div style=\"background-color:" + a[50] + ";color:" + a[51] + "\">" + a[34] + a[45] + " " + a[55];
  if (a[19] && !p.readOnly) html += " <a href=\"#\" title=\"" + deleteEvent + "\" onclick=\"return wpDelete(" + index + ")\">" + (glyphDelete ? "<img border=0 src=\"" + glyphDelete + "\">" : "x") + "</a>";
  if (a[20]) html += " <a href=\"#\" onclick=\"wpPost('vCalendar" + index + "');return false\">vcs</a>";
  html += "</div><div>" + a[56] + "</div>";
  div.innerHTML = html;
  div.title = a[8];
  return div;
}

function wpDelete(index) {
  var ev = wpEvents[index];
  if (wpPlanner.confirmDelete && !confirm(wpPlanner.confirmDeleteMessage)) return false;
  wpPost("Delete" + (ev && ev.recurrent ? "1" : "0") + index);
  return false;
}

function tableMD(e) {
  if (!wpPlanner || wpPlanner.readOnly) return;
  var t = wpTarget(e);
  if (!t) return;
  if (t.item != null) { wpDrag = {item: t.item, mode: "Move", moved: false}; return; }
  wpSel = {start: t.row, end: t.row, pos: t.pos};
  wpShowSel();
}

function tableMM(e) {
  var t = wpTarget(e);
  if (!t || t.row == null) return;
  wpLastCell = t;
  if (wpDrag) { wpDrag.moved = true; return; }
  if (wpSel && t.pos == wpSel.pos) { wpSel.end = t.row; wpShowSel(); }
}

function tableMO(e) { tableMM(e); }

function tableMU(e) {
  var t = wpTarget(e) || wpLastCell;
  if (wpWaitListDrop(t)) return;
  if (wpDrag) {
    var d = wpDrag; wpDrag = null;
    if (!t || t.row == null || (!d.moved && d.mode == "Move")) { if (d.mode == "Move") wpPost("FirstSel#" + d.item); return; }
    var rec = wpEvents[d.item] && wpEvents[d.item].recurrent ? "1" : "0";
    if (d.mode == "Move") wpPost("MoveItem" + d.item + "*" + t.pos + "*" + t.row + "^" + rec);
    else wpPost(d.mode + "Item" + d.item + "R##" + (d.mode == "ResizeEnd" ? t.row + 1 : t.row) + "*" + rec);
    return;
  }
  if (!wpSel) return;
  var s = wpSel, b = Math.min(s.start, s.end), n = Math.max(s.start, s.end);
  wpSel = {start: b, end: n, pos: s.pos};
  if (wpPlanner.selMode == "MultiSelectAC" || wpPlanner.selMode == "SingleSelectAC") {
    if (wpPlanner.confirmNew && !confirm(wpPlanner.confirmNewMessage)) return;
    var text = prompt(wpPlanner.inputPrompt || wpPlanner.captionNew, wpPlanner.defaultCaption);
    if (text == null) return;
    wpPost("AddItem#" + b + "#X" + n + "#X" + s.pos + "#" + text);
  } else if (wpPlanner.selMode != "SingleSelect" || b != n) {
    wpPost("CellsSel#R" + b + "*#R" + n + "*#" + s.pos);
  }
}

function tableKey() {}

function wpShowSel() {
  var tds = document.getElementsByTagName("TD");
  for (var i = 0; i < tds.length; i++) {
    var m = /^R(\d+)C(\d+)$/.exec(tds[i].id);
    if (!m) continue;
    var r = parseInt(m[1]), on = wpSel && parseInt(m[2]) == wpSel.pos && r >= Math.min(wpSel.start, wpSel.end) && r <= Math.max(wpSel.start, wpSel.end);
    if (on && !tds[i].wpBg) { tds[i].wpBg = tds[i].bgColor || "-"; tds[i].bgColor = wpPlanner.selColor; }
    if (!on && tds[i].wpBg) { tds[i].bgColor = tds[i].wpBg == "-" ? "" : tds[i].wpBg; tds[i].wpBg = null; }
  }
}

// Resizing starts on a bar "ITEM<index>RT" (the start) or "ITEM<index>RD" (the end).
function startResize(id, e) {
  wpDrag = {item: parseInt(id.substring(4)), mode: id.substring(id.length - 1) == "T" ? "ResizeStart" : "ResizeEnd", moved: true};
  if (e.stopPropagation) e.stopPropagation(); else e.cancelBubble = true;
}

function pP(index, e) { tableMM(e); }
function mU(e) { tableMU(e); }

// Double-click on an event: the detail edit page for its key, the page's custom edit, or the server's DblClick.
function wpEventDblClick(index) {
  var ev = wpEvents[index];
  if (wpPlanner.editType == "Custom") wpPost("EventCus#" + index);
  else if ((wpPlanner.editType == "Detail" || wpPlanner.editType == "Embed") && ev) {
    var url = wpPlanner.editTarget + (wpPlanner.editTarget.indexOf("?") < 0 ? "?" : "&") + "DetailType=Edit&EventKey=" + encodeURIComponent(ev.key) + (wpPlanner.reqpar ? "&" + wpPlanner.reqpar : "");
    window.open(url, "_blank", "width=" + wpPlanner.detailWidth + ",height=" + wpPlanner.detailHeight + ",resizable=yes");
  } else wpPost("DblClick#" + index);
}

// Double-click on a free cell in single select mode: the server's cell DoubleClick.
function PlannerDblClick(e) {
  e = e || window.event;
  var t = e ? wpTarget(e) : wpLastCell;
  if (t && t.item != null) { wpEventDblClick(t.item); return; }
  if (t && t.row != null) wpPost("AddSingleI#R" + t.row + "#X" + t.pos);
}

document.ondblclick = function (e) {
  e = e || window.event;
  var t = wpPlanner ? wpTarget(e) : null;
  if (t && t.item != null) wpEventDblClick(t.item);
};

function WriteHiddenEvents() {}

// A side bar cell: its text (hour or date) written into the TD "<id><prefix><row><col>".
function SBC(id, prefix, hint, width, height, t, cls, text, row, col) {
  var td = El(id + prefix + row + col);
  if (td) { td.innerHTML = text; td.title = hint; }
}

function GetPlannerLeftTop() {}
function GetBrowserIE5() {}
function GetCoordsR0C0() {}
function DisableRightM() { document.oncontextmenu = function () { return false; }; }
function PositionCompletion() {}

// In-place editing: the new caption and notes are posted in the HTCaption / HTNotes fields.
function UpdEdit(el, index) {
  var c = El("EDITITEM" + index), f = El(wpPlanner.id + "myidCaption");
  if (c && f) f.value = c.value;
  wpPost("UpdEdit" + index);
}
function CancelEdit(el, index) { wpPost("CancelEdit" + index); }

// The popup editor of EditType Popup: subject and notes of the selected event.
var wpPopup = null, wpPopupIndex = -1;
function CreatePopupWindow(p, fontName, fontSize, fore, bold, italic, image, back, subjectLabel, notesLabel, ok, cancel, border) {
  wpPopup = document.createElement("DIV");
  wpPopup.style.cssText = "display:none;position:absolute;left:100px;top:100px;padding:6px;border:1px solid " + border + ";background:" + back + ";color:" + fore + ";font-family:" + fontName;
  wpPopup.innerHTML = subjectLabel + "<br><input id=\"wpPopupSubject\" size=40><br>" + notesLabel + "<br><textarea id=\"wpPopupNotes\" cols=40 rows=4></textarea><br>" +
    "<input type=button value=\"" + ok + "\" onclick=\"wpokClick()\"> <input type=button value=\"" + cancel + "\" onclick=\"wpecClick()\">";
  document.body.appendChild(wpPopup);
}
function ShowPopup(index) {
  var d = El(wpPlanner.id + "POP" + index);
  if (!wpPopup || !d) return;
  wpPopupIndex = index;
  El("wpPopupSubject").value = d.childNodes[0].innerHTML.replace(/&amp;/g, "&").replace(/&lt;/g, "<").replace(/&gt;/g, ">");
  El("wpPopupNotes").value = d.childNodes[1].innerHTML.replace(/&amp;/g, "&").replace(/&lt;/g, "<").replace(/&gt;/g, ">");
  wpPopup.style.display = "block";
}
function wpokClick() {
  El(wpPlanner.id + "myidCaption").value = El("wpPopupSubject").value;
  El(wpPlanner.id + "myidNotes").value = El("wpPopupNotes").value;
  wpPopup.style.display = "none";
  wpPost("PopupEd" + wpPopupIndex);
}
function wpecClick() { wpPopup.style.display = "none"; }

// A wait list event dragged onto a cell: the wait list puts "<index>^<its UniqueID>" into "wl2wp".
function wpWaitListDrop(t) {
  var w = El("wl2wp");
  if (!w || w.innerHTML == "" || !t || t.row == null) return false;
  var d = w.innerHTML.split("^");
  w.innerHTML = "";
  wpPost("Waitlist" + d[0] + "^" + d[1] + "^" + t.row + "^" + t.pos);
  return true;
}
function WebPlannerStartDrag(e) {}
function GetMouseCoordsWL(e) {}
function XYtoCell(b) {}
function CellInd(a, b, c) {}
