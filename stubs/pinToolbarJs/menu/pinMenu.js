// Stand-in for the toolbar library's menu script, which the site's record screens load from toolbar/menu/pinMenu.js
// (laid out by web/layout). Their toolbars hold buttons, separators and labels only and call nothing of it, so it holds
// no members.
