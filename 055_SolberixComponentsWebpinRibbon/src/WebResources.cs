// The ribbon's client script and styles, served as web resources (the skin images are declared by the project's EmbedRibbonSkins target).
[assembly: System.Web.UI.WebResource("pinRibbon.pinRibbon.js", "text/javascript")]
[assembly: System.Web.UI.WebResource("pinRibbon.pinTab.js", "text/javascript")]
[assembly: System.Web.UI.WebResource("pinRibbon.pinMenu.js", "text/javascript")]
[assembly: System.Web.UI.WebResource("pinRibbon.pinRibbon.css", "text/css")]
[assembly: System.Web.UI.WebResource("pinRibbon.pinTab.css", "text/css")]
