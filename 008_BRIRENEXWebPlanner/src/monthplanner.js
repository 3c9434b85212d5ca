// monthplanner.js: the client side of the MonthPlanner, in plain form. A day is the TD
// "mSR<week>C<day>"; a click selects it, and the selection is posted back with the argument strings
// that MonthPlanner.RaisePostBackEvent reads ("AddItem..." in the auto-create modes, else "CellsSel").
var mpProps = null, mpStart = null;

function SetProperties(elementID, uniqueID, selColor, selForeColor, readOnly, editType, confirmNew, confirmNewMessage) {
  var a = arguments;
  mpProps = {id: elementID, uid: uniqueID, selColor: selColor, readOnly: readOnly == "True", confirmNew: confirmNew == "True",
    confirmNewMessage: confirmNewMessage, captionNew: a[15], inputPrompt: a[16], selMode: a[24]};
}

function mGetBrowser() {}
function mGetMonthPlannerLeftTop(id) {}
function mGetMPCoordsFirstDay(id) {}
function mpEditEmbedOnCreate() {}
function mSelectCell(row, col, id) {}
function mmO(id, el, e) { return true; }

function mpCell(el) {
  var m = el && el.id ? /^mSR(\d+)C(\d+)$/.exec(el.id) : null;
  return m ? {row: parseInt(m[1]), col: parseInt(m[2]), td: el} : null;
}

// Mouse down on a day: it becomes the selection (the HT field holds R<week>|C<day> of both ends).
function mmD(id, el, e, count) {
  var c = mpCell(el);
  if (!mpProps || mpProps.readOnly || !c) return true;
  if (mpStart && mpStart.td) mpStart.td.style.backgroundColor = mpStart.bg;
  mpStart = {row: c.row, col: c.col, td: el, bg: el.style.backgroundColor};
  el.style.backgroundColor = mpProps.selColor;
  var ht = document.getElementById(id + "myid");
  if (ht) ht.value = ht.value.split("|")[0] + "|R" + c.row + "|C" + c.col + "|R" + c.row + "|C" + c.col + "|";
  if (mpProps.selMode == "MultiSelectAC" || mpProps.selMode == "SingleSelectAC") {
    if (mpProps.confirmNew && !confirm(mpProps.confirmNewMessage)) return false;
    var text = prompt(mpProps.inputPrompt || mpProps.captionNew, "");
    if (text == null) return false;
    __doPostBack(mpProps.uid, "AddItemR" + c.row + "#C" + c.col + "#C" + c.col + "#R" + c.row + "#" + text);
  } else if (mpProps.selMode != "SingleSelect") {
    __doPostBack(mpProps.uid, "CellsSel#");
  }
  return false;
}

// Double-click on a day in single select mode: the server's DoubleClick for the selected day.
function mPlannerDblClick(id, el, e) {
  var c = mpCell(el);
  if (c && mpProps) __doPostBack(mpProps.uid, "AddSingleI#R" + c.row + "C" + c.col);
}
