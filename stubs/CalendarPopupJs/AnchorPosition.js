// Stand-in for the site's assets/AnchorPosition.js (outside client script, held nowhere; README): where an element of the
// page lies, for the date buttons' calendar (CalendarPopup.js).
// getAnchorPosition(name): the page position {x, y} just below the element whose id (else name) is name.
function getAnchorPosition(name) {
  var el = document.getElementById(name) || document.getElementsByName(name)[0];
  if (!el) return { x: 0, y: 0 };
  var r = el.getBoundingClientRect();
  return { x: r.left + window.pageXOffset, y: r.bottom + window.pageYOffset };
}
