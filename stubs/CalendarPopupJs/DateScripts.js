// Stand-in for the site's assets/DateScripts.js (outside client script, held nowhere; README): the date check that the
// record screens' text-box dates (SetInitDate2) call.
// validDate(text, order): whether text is a real date written month/day/year (order 'U') or day/month/year (else).
function validDate(text, order) {
  var p = /^\s*(\d{1,2})[\/\-.](\d{1,2})[\/\-.](\d{4})\s*$/.exec(String(text));
  if (!p) return false;
  var m = +(order === "U" ? p[1] : p[2]), d = +(order === "U" ? p[2] : p[1]), y = +p[3];
  var date = new Date(y, m - 1, d);
  return date.getFullYear() === y && date.getMonth() === m - 1 && date.getDate() === d;
}
