// Stand-in for Telerik's client core script (Telerik.Web.UI.Common.Core.js), which the master page's script manager
// names: the stand-in's controls render plain HTML and post back without a client object model, so it holds no code.
