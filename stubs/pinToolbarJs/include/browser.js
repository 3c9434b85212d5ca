// Stand-in for the toolbar library's browser helper, which the site's record screens load from toolbar/include/browser.js
// (laid out by web/layout) before pinToolbar.js. The toolbar stand-in (pinToolbar.js) uses only plain DOM and the screens
// call nothing of this file, so it holds no members.
