/*
 * Renders an Office-style ribbon by passing its XML definition and skin image URLs to a
 * client-side pinRibbon script object. During pre-render it registers embedded scripts and
 * stylesheets and loads the ribbon XML from RibbonXMLString or RibbonXMLPath. Localize and
 * ControlStatus subscribers can rewrite attributes of tab elements and their descendants. It then
 * registers one script block that declares a JavaScript variable named after ClientID and fills
 * its properties. Render reads a license key from AppSettings and, if Licensing accepts it, writes
 * an empty container div followed by a call to that variable's create method, so OnPreRender must
 * have run earlier in the same request. When GetDesignMode reports design mode, both phases fall
 * back to a static placeholder.
 */
namespace Solberix.Components.Web.pinRibbon {
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
    using System.Xml;
    using System.Web.UI.HtmlControls;
    using System.Collections.Specialized;

    /// <summary>
    /// pinRibbon ASP.NET Server Control
    /// </summary>
    [ToolboxData("<{0}:pinRibbon runat=server></{0}:pinRibbon>")]
    [ParseChildren(true, "RibbonXMLPath"), DefaultProperty("RibbonXMLPath")]
    public class pinRibbon : WebControl, IPostBackDataHandler
	{
		/// <summary>
		/// Passed together with licenseKey to the Licensing check in Render and not used anywhere
		/// else in the control.
		/// </summary>
		private string productCode = "1104";				// product code for licensing
		/// <summary>
		/// Shown in red inside the design-time placeholder that RenderContents writes.
		/// </summary>
		private const string DisplayVersion = "1.0";
		/// <summary>
		/// Overwritten on every Render from the PINRIBBONLICENSEKEY app setting. The empty default
		/// and the fallbacks there mean Licensing is never handed null.
		/// </summary>
		private string licenseKey = "";						// license key to specifiy
		/// <summary>
		/// Backing field for RibbonXMLPath. OnPreRender reads it only when RibbonXMLString is null
		/// or empty.
		/// </summary>
		private string ribbonXMLPath = string.Empty;
		/// <summary>
		/// Holds the Localize subscribers. GetXMLContent skips the XML walk entirely when this
		/// field and controlStatusHander are both null. UpdateRibbonXml checks this field before
		/// asking for label, screentip, supertip, tip or title text.
		/// </summary>
		private LocalizeEventHandler localizeHander;
        /// <summary>
        /// Holds the ControlStatus subscribers. They are asked for the visible and enabled values
        /// of each element that carries both an id and a tag attribute.
        /// </summary>
        private ControlStatusEventHandler controlStatusHander;
        /// <summary>
        /// Starts as Office2007 (0). Its integer value becomes the client skin number and the style
        /// folder index in every image resource name.
        /// </summary>
        private EnSkin skin;

        /// <summary>
        /// Raised once for each localizable attribute while OnPreRender prepares the ribbon XML, so
        /// handlers must be attached before pre-render. A handler supplies replacement text by
        /// setting the event's Value; leaving Value empty keeps the text already in the XML.
        /// </summary>
        public event LocalizeEventHandler Localize
        {
            // Stores into a private delegate field instead of an auto-event, so GetXMLContent can
            // test for subscribers with a plain null check.
            add { localizeHander += value; }
            remove { localizeHander -= value; }
        }

        /// <summary>
        /// Raised once for each visible or enabled attribute found during the same pre-render walk
        /// as Localize. A handler answers by setting Value; an empty answer leaves the attribute
        /// unchanged.
        /// </summary>
        public event ControlStatusEventHandler ControlStatus
        {
            // Same private-field pattern as Localize; UpdateRibbonXml tests this field before
            // raising anything.
            add { controlStatusHander += value; }
            remove { controlStatusHander -= value; }
        }

        #region IPostBackDataHandler Members

        /// <summary>
        /// Always returns false, so ASP.NET never queues RaisePostDataChangedEvent for this
        /// control. Posted form values do not change any server-side property.
        /// </summary>
        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            return false;
        }

        /// <summary>
        /// Has no body. The postback data cycle never calls it, because LoadPostData never reports
        /// a change.
        /// </summary>
        public void RaisePostDataChangedEvent()
        {
        }

        #endregion

        #region Enums

        /// <summary>
        /// The integer values matter. OnPreRender sends them to the client as the skin number and
        /// builds resource names with them, e.g. Office2007 selects names beginning
        /// pinRibbon.style0 and Office2010 selects pinRibbon.style1.
        /// </summary>
        public enum EnSkin
        {
            /// <summary>
            /// Also the field default, because an unassigned enum field holds 0.
            /// </summary>
            Office2007 = 0,
            Office2010 = 1
        }

        #endregion

        #region Properties

        /// <summary>
        /// Changing this switches every image URL in the generated script between the style0 and
        /// style1 resource sets, and changes the skin number sent to the client.
        /// </summary>
        [Description("Defines the skin of control."), Category("Behavior"), DefaultValue("Office2007")]
        public EnSkin Skin
        {
            get { return skin; }
            set { skin = value; }
        }

        /// <summary>
        /// Handed unchanged to XmlDocument.Load in GetXMLContent, without MapPath, so it must be a
        /// file path or URI that Load can open from the server process. It is ignored whenever
        /// RibbonXMLString is set.
        /// </summary>
        [Description("Defines the ribbon XML file path."), Category("Behavior"), DefaultValue("")]
        public string RibbonXMLPath
        {
            get { return ribbonXMLPath; }
            set { ribbonXMLPath = value; }
        }

        /// <summary>
        /// Inline ribbon XML, parsed with LoadXml. It takes precedence over RibbonXMLPath when not
        /// null or empty; malformed XML throws during pre-render.
        /// </summary>
        [Description("Defines the XML string."), Category("Behavior"), DefaultValue("")]
        public string RibbonXMLString
        {
            get;
            set;
        }

        /// <summary>
        /// Copied as it stands between single quotes into the assignment to the client object's
        /// clientItemClickEvent. Nothing is written when it is null or empty.
        /// </summary>
        [Description("Defines the client item click event"), Category("Misc"), DefaultValue("")]
        public string ClientItemClickEvent
        {
            get;
            set;
        }

        /// <summary>
        /// Copied as it stands into the client object's clientDynamicMenuEvent assignment, and only
        /// when it is not null or empty.
        /// </summary>
        [Description("Defines the client dynamic menu item event"), Category("Misc"), DefaultValue("")]
        public string ClientDynamicMenuEvent
        {
            get;
            set;
        }

        /// <summary>
        /// Sent as it stands to officeButtonImageStandard on the client object. When empty, no
        /// assignment is written and the embedded skin images set later in the script stay the only
        /// images passed.
        /// </summary>
        [Description("Defines the Office Button image path for standar status"), Category("Misc"), DefaultValue("")]
        public string OfficeButtonImageStandard
        {
            get;
            set;
        }

        /// <summary>
        /// Sent to officeButtonImageHover under the same rule: written only when not null or empty.
        /// </summary>
        [Description("Defines the Office Button image path for hover status"), Category("Misc"), DefaultValue("")]
        public string OfficeButtonImageHover
        {
            get;
            set;
        }

        /// <summary>
        /// Sent to officeButtonImageActivated under the same rule: written only when not null or
        /// empty.
        /// </summary>
        [Description("Defines the Office Button image path for activated status"), Category("Misc"), DefaultValue("")]
        public string OfficeButtonImageActivated
        {
            get;
            set;
        }

        /// <summary>
        /// Sent to the client property imageUrl only when not null or empty; no server-side code
        /// reads it.
        /// </summary>
        [Description("Defines Image URL "), Category("Misc"), DefaultValue("")]
        public string ImageUrl
        {
            get;
            set;
        }

        #endregion

        #region OnPreRender

        /// <summary>
        /// Builds all client-side state for the ribbon. It registers three embedded scripts, adds
        /// three stylesheet links to the page head, and registers one script block that constructs
        /// and configures the client object. Render later writes a call to create() on that object,
        /// so this method must run in the same request before Render.
        /// </summary>
        protected override void OnPreRender(EventArgs e)
        {
            // Outside a live request, as judged by GetDesignMode, only the base behaviour runs. No
            // resource, header link or script block is registered.
            if (GetDesignMode())
            {
                base.OnPreRender(e);
                return;
            }

            base.OnPreRender(e);

            // Each name must match an embedded resource declared with the WebResource attribute
            // for this assembly. Registration is keyed by this control's type and the resource
            // name, so several ribbons on one page still share a single include of each script.
            this.Page.ClientScript.RegisterClientScriptResource(this.GetType(), "pinRibbon.pinRibbon.js");
            this.Page.ClientScript.RegisterClientScriptResource(this.GetType(), "pinRibbon.pinTab.js");
            this.Page.ClientScript.RegisterClientScriptResource(this.GetType(), "pinRibbon.pinMenu.js");


            // Each link points at an embedded stylesheet served through the WebResource.axd
            // handler, whose URL GetWebResourceUrl builds.
            HtmlLink stylesheetPinRibbon = new HtmlLink();
            stylesheetPinRibbon.Href = Page.ClientScript.GetWebResourceUrl(GetType(), "pinRibbon.pinRibbon.css");
            stylesheetPinRibbon.Attributes["rel"] = "stylesheet";
            stylesheetPinRibbon.Attributes["type"] = "text/css";
            stylesheetPinRibbon.Attributes["media"] = "all";

            // Same link pattern as the ribbon stylesheet, for the tab stylesheet.
            HtmlLink stylesheetPinTab = new HtmlLink();
            stylesheetPinTab.Href = Page.ClientScript.GetWebResourceUrl(GetType(), "pinRibbon.pinTab.css");
            stylesheetPinTab.Attributes["rel"] = "stylesheet";
            stylesheetPinTab.Attributes["type"] = "text/css";
            stylesheetPinTab.Attributes["media"] = "all";

            HtmlLink stylesheetPinMenu = new HtmlLink();
            stylesheetPinMenu.Attributes["rel"] = "stylesheet";
            stylesheetPinMenu.Attributes["type"] = "text/css";
            stylesheetPinMenu.Attributes["media"] = "all";

            //Register CSS
            Page.Header.Controls.Add(stylesheetPinTab);
            // Page.Header is null unless the page's head element has runat=server, so the control
            // needs a server-side head. Unlike the script resources, these links are added once
            // per control instance on each pre-render, even when several ribbons share a page.
            Page.Header.Controls.Add(stylesheetPinRibbon);
            Page.Header.Controls.Add(stylesheetPinMenu);

            // The block key is built from ClientID, giving each ribbon instance its own script
            // block and its own global JavaScript variable.
            if (!this.Page.ClientScript.IsClientScriptBlockRegistered(this.ClientID + "_pinRibbonVar"))
            {
                // The script is assembled by string concatenation. The ClientID becomes a global
                // JavaScript identifier: ClientID Ribbon1 yields var Ribbon1 = new
                // pinRibbon('Ribbon1'); and every later line assigns Ribbon1.<property>.
                string varScript = "";
                varScript += "<script>";
                varScript += "var " + this.ClientID + " = new pinRibbon('" + this.ClientID + "');";
                // Enum to int: Office2007 writes .skin = 0 and Office2010 writes .skin = 1.
                varScript += this.ClientID + ".skin = " + Convert.ToInt32(Skin) + ";";

                // LOAD XML
                if (!string.IsNullOrEmpty(RibbonXMLString))
                {
                    // Inline XML wins. GetXMLContent returns text with backslashes and single
                    // quotes escaped, so it fits between the quotes here. If neither source is
                    // set, ribbonXML is not assigned at all.
                    varScript += this.ClientID + ".ribbonXML = '" + GetXMLContent(RibbonXMLString, false) + "';";
                }
                else if (!string.IsNullOrEmpty(RibbonXMLPath))
                {
                    // Reads the backing field, which holds the same value as the RibbonXMLPath
                    // property; the true flag makes GetXMLContent use Load instead of LoadXml.
                    varScript += this.ClientID + ".ribbonXML = '" + GetXMLContent(this.ribbonXMLPath, true) + "';";
                }

                // Optional events
                if (!string.IsNullOrEmpty(ClientItemClickEvent))
                {
                    // Optional settings below are each written only when not null or empty. The
                    // client object receives no assignment at all for an unset property, rather
                    // than an empty string.
                    varScript += this.ClientID + ".clientItemClickEvent = '" + ClientItemClickEvent + "';";
                }

                if (!string.IsNullOrEmpty(ClientDynamicMenuEvent))
                {
                    varScript += this.ClientID + ".clientDynamicMenuEvent = '" + ClientDynamicMenuEvent + "';";
                }

                // The three Office Button image paths are independent; any subset may be set, and
                // only those present are assigned.
                if (!string.IsNullOrEmpty(OfficeButtonImageStandard))
                {
                    varScript += this.ClientID + ".officeButtonImageStandard = '" + OfficeButtonImageStandard + "';";
                }
                if (!string.IsNullOrEmpty(OfficeButtonImageHover))
                {
                    varScript += this.ClientID + ".officeButtonImageHover = '" + OfficeButtonImageHover + "';";
                }
                if (!string.IsNullOrEmpty(OfficeButtonImageActivated))
                {
                    varScript += this.ClientID + ".officeButtonImageActivated = '" + OfficeButtonImageActivated + "';";
                }
                if (!string.IsNullOrEmpty(ImageUrl))
                {
                    varScript += this.ClientID + ".imageUrl = '" + ImageUrl + "';";
                }

                // Core Images
                varScript += this.ClientID + ".groupLeftBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_left_bottom.png") + "';";
                // Like the groupLeftBottom line just above it, each line from here maps one client
                // property to an embedded image URL. The resource name is pinRibbon.style, then
                // the skin number, then the file name. With Skin = Office2010,
                // group_left_middle.png resolves through pinRibbon.style1.group_left_middle.png,
                // so each file needs an embedded resource under both style indexes for both skins
                // to be served.
                varScript += this.ClientID + ".groupLeftMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_left_middle.png") + "';";
                varScript += this.ClientID + ".groupLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_left_top.png") + "';";
                varScript += this.ClientID + ".groupMiddleBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_middle_bottom.png") + "';";
                varScript += this.ClientID + ".groupMidleMidle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_middle_middle.png") + "';";
                varScript += this.ClientID + ".groupMiddleTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_middle_top.png") + "';";
                varScript += this.ClientID + ".groupRibbonBack ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_ribbon_back.png") + "';";
                varScript += this.ClientID + ".groupRightBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_right_bottom.png") + "';";
                varScript += this.ClientID + ".groupRightMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_right_middle.png") + "';";
                varScript += this.ClientID + ".groupRightTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_right_top.png") + "';";
                // The property name before '=' and the file name in the resource string are
                // separate literals. Renaming a resource file means changing only the second;
                // renaming a client property means changing only the first.
                varScript += this.ClientID + ".groupButton ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button.png") + "';";
                varScript += this.ClientID + ".groupHoverLeftBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_left_bottom.png") + "';";
                varScript += this.ClientID + ".groupHoverLeftMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_left_middle.png") + "';";
                varScript += this.ClientID + ".groupHoverLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_left_top.png") + "';";
                varScript += this.ClientID + ".groupHoverMiddleBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_middle_bottom.png") + "';";
                varScript += this.ClientID + ".groupHoverMidleMidle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_middle_middle.png") + "';";
                varScript += this.ClientID + ".groupHoverMiddleTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_middle_top.png") + "';";
                varScript += this.ClientID + ".groupHoverRightBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_right_bottom.png") + "';";
                varScript += this.ClientID + ".groupHoverRightMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_right_middle.png") + "';";
                varScript += this.ClientID + ".groupHoverRightTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_right_top.png") + "';";
                varScript += this.ClientID + ".groupHoverButton ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_hover_button.png") + "';";
                varScript += this.ClientID + ".groupDownButton ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_down_button.png") + "';";
                // From here the resources are .gif files, while the group frame pieces above are
                // .png. The extension is part of the embedded resource name and must match
                // exactly.
                varScript += this.ClientID + ".selLeftImage ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_left.gif") + "';";
                varScript += this.ClientID + ".selRightImage ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_right.gif") + "';";
                varScript += this.ClientID + ".selMiddleImage ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_middle.gif") + "';";
                varScript += this.ClientID + ".lineImage ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".line3d.gif") + "';";
                varScript += this.ClientID + ".selHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_hover_middle.gif") + "';";
                varScript += this.ClientID + ".selMiddleImageSelected ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_middle_selected.gif") + "';";
                varScript += this.ClientID + ".selLeftImageSelected ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_left_selected.gif") + "';";
                varScript += this.ClientID + ".selRightImageSelected ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_right_selected.gif") + "';";
                varScript += this.ClientID + ".selHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_hover_left.gif") + "';";
                varScript += this.ClientID + ".selHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".sel_hover_right.gif") + "';";
                varScript += this.ClientID + ".cornerRightTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".corner_right_top.gif") + "';";
                varScript += this.ClientID + ".cornerLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".corner_left_top.gif") + "';";
                varScript += this.ClientID + ".cornerLeftBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".corner_left_bottom.gif") + "';";
                varScript += this.ClientID + ".cornerRightBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".corner_right_bottom.gif") + "';";
                varScript += this.ClientID + ".contentBottomBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".content_bottom_border.gif") + "';";
                varScript += this.ClientID + ".contentLeftBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".content_left_border.gif") + "';";
                varScript += this.ClientID + ".contentRightBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".content_right_border.gif") + "';";
                varScript += this.ClientID + ".contentBackground ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".content_background.gif") + "';";
                // The office menu images keep the same pattern: one property per file, with the
                // skin index chosen by the same Convert.ToInt32(Skin) call as every other line.
                varScript += this.ClientID + ".officeMenuButton ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu.gif") + "';";
                varScript += this.ClientID + ".officeMenuButtonDown ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_down.gif") + "';";
                varScript += this.ClientID + ".officeMenuButtonHover ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_hover.gif") + "';";
                varScript += this.ClientID + ".cornerOfficeMenuLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".corner_office_menu_tab_left_top.gif") + "';";
                varScript += this.ClientID + ".titlebarBackground ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".titlebar_background.gif") + "';";
                varScript += this.ClientID + ".quickSelectLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".quick_select_left.gif") + "';";
                varScript += this.ClientID + ".quickSelectMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".quick_select_middle.gif") + "';";
                varScript += this.ClientID + ".quickSelectRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".quick_select_right.gif") + "';";
                varScript += this.ClientID + ".officeMenuBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_bottom.gif") + "';";
                varScript += this.ClientID + ".officeMenucornerLeftBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_corner_left_bottom.gif") + "';";
                varScript += this.ClientID + ".officeMenucornerLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_corner_left_top.gif") + "';";
                varScript += this.ClientID + ".officeMenucornerRightBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_corner_right_bottom.gif") + "';";
                varScript += this.ClientID + ".officeMenucornerRightTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_corner_right_top.gif") + "';";
                varScript += this.ClientID + ".officeMenuTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_top.gif") + "';";
                varScript += this.ClientID + ".officeMenuBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_border.gif") + "';";
                varScript += this.ClientID + ".groupButtonOfficeMenuLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_office_menu_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonOfficeMenuMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_office_menu_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonOfficeMenuRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_office_menu_right.gif") + "';";
                varScript += this.ClientID + ".officeMenuSplitHover ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_split_hover.gif") + "';";
                varScript += this.ClientID + ".officeMenuSplit ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_split.gif") + "';";
                varScript += this.ClientID + ".officeMenuItemBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_item_border.gif") + "';";
                varScript += this.ClientID + ".officeMenuSubHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_sub_hover_left.gif") + "';";
                varScript += this.ClientID + ".officeMenuSubHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_sub_hover_middle.gif") + "';";
                varScript += this.ClientID + ".officeMenuSubHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_sub_hover_right.gif") + "';";
                varScript += this.ClientID + ".officeMenuSplitDropHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_split_drop_hover_left.gif") + "';";
                varScript += this.ClientID + ".officeMenuSplitDropHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_split_drop_hover_middle.gif") + "';";
                varScript += this.ClientID + ".officeMenuTabMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_tab_middle.gif") + "';";
                varScript += this.ClientID + ".officeMenuTabRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_tab_right.gif") + "';";
                varScript += this.ClientID + ".officeMenuTabHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_tab_hover_middle.gif") + "';";
                varScript += this.ClientID + ".officeMenuTabDownMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_tab_down_middle.gif") + "';";
                // The 2010-named office menu images are still looked up under whichever style
                // index Skin selects, so they are requested under style0 as well when Skin is
                // Office2007.
                varScript += this.ClientID + ".officeMenu2010HoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_hover_left.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010HoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_hover_middle.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010HoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_hover_right.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010DropDown ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_Drop_down.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010DropDownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_Drop_down_right.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010DropHover ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_Drop_hover.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010Left ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_left.gif") + "';";
                varScript += this.ClientID + ".officeMenu2010DropHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_2010_Drop_hover_right.gif") + "';";
                varScript += this.ClientID + ".officeMenuRound ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_round.gif") + "';";
                varScript += this.ClientID + ".officeMenuRoundDown ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_round_down.gif") + "';";
                varScript += this.ClientID + ".officeMenuRoundHover ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".office_menu_round_hover.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_large_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonHoverLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_hover_large_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_large_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonDownLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_down_large_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplit ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_hover_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupDownMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_down_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupDownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_down_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupDownLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_down_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupTogglePressHoverLeft  ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_toggle_press_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupTogglePressLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_toggle_press_left.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropDownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_down_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_hover_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDownLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_down_large_left.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDownLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_down_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDownLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_down_large_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropDownLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_down_large_left.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropDownLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_down_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropDownLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_down_large_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropHoverLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_hover_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropHoverUpLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_hover_up_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonHoverDropLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_hover_drop_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonHoverLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_hover_large_left.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonHoverLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_hover_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonHoverLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_hover_large_right.gif") + "';";
                varScript += this.ClientID + ".groupSplitButtonDropLagre ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_split_button_drop_large.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplitHoverDropLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split_hover_drop_left.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplitHoverDropMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split_hover_drop_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplitHoverDropRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split_hover_drop_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplitHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupSplitDownDropRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_split_down_drop_right.gif") + "';";
                // The tooltip images follow the same name pattern and are set unconditionally,
                // like every image line in this list.
                varScript += this.ClientID + ".ribbonTooltipBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_border.gif") + "';";
                varScript += this.ClientID + ".ribbonTooltipBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_bottom.gif") + "';";
                varScript += this.ClientID + ".ribbonTooltipMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_middle.gif") + "';";
                varScript += this.ClientID + ".ribbonTooltipSplit ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_split.gif") + "';";
                varScript += this.ClientID + ".ribbonTooltipTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_top.gif") + "';";
                varScript += this.ClientID + ".ribbonTooltipHelp ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".ribbon_tooltip_help.gif") + "';";
                // The menu frame, separator and item images follow the same pattern.
                varScript += this.ClientID + ".menuCornerLeftBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_corner_left_bottom.gif") + "';";
                varScript += this.ClientID + ".menuCornerLeftTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_corner_left_top.gif") + "';";
                varScript += this.ClientID + ".menuCornerRightBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_corner_right_bottom.gif") + "';";
                varScript += this.ClientID + ".menuCornerRightTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_corner_right_top.gif") + "';";
                varScript += this.ClientID + ".menuBorderBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_border_bottom.gif") + "';";
                varScript += this.ClientID + ".menuBorderLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_border_left.gif") + "';";
                varScript += this.ClientID + ".menuBorderRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_border_right.gif") + "';";
                varScript += this.ClientID + ".menuBorderTop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_border_top.gif") + "';";
                varScript += this.ClientID + ".menuBackground ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_background.gif") + "';";
                varScript += this.ClientID + ".menuSeparatorBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_separator_border.gif") + "';";
                varScript += this.ClientID + ".menuSeparatorBorderBottom ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_separator_border_bottom.gif") + "';";
                varScript += this.ClientID + ".menuSeparatorBackground ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_separator_background.gif") + "';";
                varScript += this.ClientID + ".blank ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".blank.gif") + "';";
                varScript += this.ClientID + ".menuSubMenu ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_submenu.gif") + "';";
                varScript += this.ClientID + ".menuItemHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_hover_left.gif") + "';";
                varScript += this.ClientID + ".menuItemHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_hover_middle.gif") + "';";
                varScript += this.ClientID + ".menuItemHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_hover_right.gif") + "';";
                varScript += this.ClientID + ".menuItemLargeHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_large_hover_right.gif") + "';";
                varScript += this.ClientID + ".menuItemLargeHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_large_hover_middle.gif") + "';";
                varScript += this.ClientID + ".menuItemLargeHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".menu_item_large_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupGalleryHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_gallery_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupGalleryDownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_gallery_down_right.gif") + "';";
                varScript += this.ClientID + ".groupGallerylargeDrop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_gallery_large_drop.gif") + "';";
                varScript += this.ClientID + ".groupGalleryDownlargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_gallery_down_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupGalleryHoverDrop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_gallery_hover_drop.gif") + "';";
                varScript += this.ClientID + ".groupButtonGroupGalleryDownDrop ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_button_group_gallery_down_drop.gif") + "';";
                varScript += this.ClientID + ".groupDropdownHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_hover_middle.gif") + "';";
                varScript += this.ClientID + ".groupDropdownLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_left.gif") + "';";
                varScript += this.ClientID + ".groupDropdownMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_middle.gif") + "';";
                varScript += this.ClientID + ".groupDropdownDropRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_drop_right.gif") + "';";
                varScript += this.ClientID + ".groupDropdownHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupDropdownRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_dropdown_right.gif") + "';";
                varScript += this.ClientID + ".groupComboboxDropRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_combobox_drop_right.gif") + "';";
                // The dynamic menu images follow the same pattern. They are assigned regardless of
                // whether ClientDynamicMenuEvent was set.
                varScript += this.ClientID + ".dynamicMenuColorBackground ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".dynamicmenu_color_background.gif") + "';";
                varScript += this.ClientID + ".dynamicMenuColorBorder ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".dynamicmenu_color_border.gif") + "';";
                varScript += this.ClientID + ".dynamicMenuTableCell ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".dynamicmenu_table_cell.gif") + "';";
                varScript += this.ClientID + ".dynamicMenuTableCellHover ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".dynamicmenu_table_cell_hover.gif") + "';";
                // The toggle button pressed-state images close the list; each uses the same
                // skin-indexed resource name pattern.
                varScript += this.ClientID + ".groupToggleButtonPressedHoverLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_large_left.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedHoverLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedHoverLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_large_right.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedHoverLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_left.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedHoverMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_middle.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedHoverRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_hover_right.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedLargeLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_large_left.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedLargeMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_large_middle.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedLargeRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_large_right.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedLeft ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_left.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedMiddle ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_middle.gif") + "';";
                varScript += this.ClientID + ".groupToggleButtonPressedRight ='" + Page.ClientScript.GetWebResourceUrl(this.GetType(), "pinRibbon.style" + Convert.ToInt32(Skin) + ".group_togglebutton_pressed_right.gif") + "';";

                // The closing tag is appended by hand because the registration overload used next
                // does not add script tags itself.
                varScript += "</script>";

                // The three-argument overload emits the string as it stands. ASP.NET renders
                // registered client script blocks just after the form's opening tag, ahead of the
                // inline create() call that Render writes after the container div.
                this.Page.ClientScript.RegisterClientScriptBlock(this.GetType(), this.ClientID + "_pinRibbonVar", varScript);
            }
        }

        protected string getAbsUrl()
        {
            string path = "";
            String prot = Page.Request.Url.Scheme;
            String port;
            int p = Page.Request.Url.Port;
            port = p.ToString();
            // Only port 80 is dropped, whatever the scheme, so an https request on 443 yields
            // ':443' in the result.
            if (port == "80")
            {
                port = "";
            }
            else
            {
                port = ":" + port;
            }
            String servername = Page.Request.Url.Host;
            String prefix = Page.Request.ApplicationPath;
            path = prot + "://" + servername + port + prefix;
            // ApplicationPath is '/' for a root application and lacks a trailing slash otherwise,
            // so a slash is added only when the joined string does not already end with one.
            if (path.EndsWith("/") == false)
            {
                path = path + "/";
            }
            return path;
        }

        /// <summary>
        /// Parses the ribbon XML from a string or a path and lets Localize and ControlStatus
        /// subscribers rewrite attributes. It returns the serialized document escaped for embedding
        /// in a single-quoted JavaScript string. Malformed XML or a path Load cannot open surfaces
        /// as an exception from Load or LoadXml during pre-render.
        /// </summary>
        private string GetXMLContent(string ribbonXML, bool isFromPath)
        {
            XmlDocument doc = new XmlDocument();
            // With no resolver, external DTDs and entities referenced by the XML are not fetched
            // or expanded during parsing.
            doc.XmlResolver = null;

            if (isFromPath) doc.Load(ribbonXML);
            else doc.LoadXml(ribbonXML);

            // GetElementsByTagName returns every element named tab at any depth. Each one is
            // walked recursively, so only tab elements and their descendants can be rewritten;
            // anything outside a tab passes through unchanged.
            XmlNodeList groupList = doc.GetElementsByTagName("tab");

            // With no subscribers on either event, the walk is skipped and the XML is returned
            // untouched apart from escaping.
            if (localizeHander != null || controlStatusHander != null)
            {
                foreach (XmlNode node in groupList)
                {
                    UpdateRibbonXml(node);
                }
            }

            // Backslashes are doubled before single quotes are escaped. Doing it the other way
            // round would double the backslash just added in front of each quote. A label O'Neil\x
            // becomes O\'Neil\\x, which the browser reads back as the original text.
            return doc.InnerXml.Replace("\\", "\\\\").Replace("'", "\\'");

        }

        /// <summary>
        /// Walks one node and all its descendants depth first. A node triggers events only when it
        /// has both an id and a tag attribute, but its children are visited either way, so an
        /// untagged group still lets its tagged buttons be rewritten.
        /// </summary>
        private void UpdateRibbonXml(XmlNode node)
        {
            // Text, comment and other non-element nodes have null Attributes, so this check also
            // skips them without a separate node-type test.
            if (node.Attributes != null && node.Attributes.Count > 0 && node.Attributes["id"] != null && node.Attributes["tag"] != null)
            {
                // A single RibbonEvent per element carries Id and Tag to every handler call for
                // that element. Type and Value are reset before each call, so handlers tell the
                // requests apart by Type.
                RibbonEvent ribbonEvent = new RibbonEvent() { Id = node.Attributes["id"].Value, Tag = node.Attributes["tag"].Value };

                if (localizeHander != null)
                {
                    // Only attributes already present on the element are offered to handlers. A
                    // handler cannot add a label, screentip, supertip, tip or title that the XML
                    // lacks.
                    if (node.Attributes["label"] != null) UpdateTextByLocalization(ribbonEvent, node.Attributes["label"], RibbonEvent.EnType.Label);
                    if (node.Attributes["screentip"] != null) UpdateTextByLocalization(ribbonEvent, node.Attributes["screentip"], RibbonEvent.EnType.ScreenTip);
                    if (node.Attributes["supertip"] != null) UpdateTextByLocalization(ribbonEvent, node.Attributes["supertip"], RibbonEvent.EnType.SuperTip);
                    if (node.Attributes["tip"] != null) UpdateTextByLocalization(ribbonEvent, node.Attributes["tip"], RibbonEvent.EnType.Tip);
                    if (node.Attributes["title"] != null) UpdateTextByLocalization(ribbonEvent, node.Attributes["title"], RibbonEvent.EnType.Title);
                }

                if (controlStatusHander != null)
                {
                    // The visible and enabled attributes go to ControlStatus, not Localize. The
                    // answer is written back as text: a handler setting Value to false makes the
                    // attribute read visible="false".
                    if (node.Attributes["visible"] != null) UpdateControlStatus(ribbonEvent, node.Attributes["visible"], RibbonEvent.EnType.Visible);
                    if (node.Attributes["enabled"] != null) UpdateControlStatus(ribbonEvent, node.Attributes["enabled"], RibbonEvent.EnType.Enabled);
                }
            }

            // Recursion continues into every child, including text nodes, which the attribute
            // check above skips harmlessly.
            if (node.ChildNodes.Count > 0)
            {
                foreach (XmlNode children in node.ChildNodes)
                {
                    UpdateRibbonXml(children);
                }
            }
        }

        /// <summary>
        /// Asks ControlStatus subscribers for a value for the given attribute. The answer is
        /// written back only if Value ends up non-empty, so null or empty leaves the XML as it was
        /// and no handler can blank the attribute.
        /// </summary>
        private void UpdateControlStatus(RibbonEvent ribbonEvent, XmlAttribute attribute, RibbonEvent.EnType enType)
        {
            ribbonEvent.Type = enType;
            // Cleared so that a value set for the previous attribute of the same element is not
            // written into this one.
            ribbonEvent.Value = "";

            // Invoked directly, relying on the caller's null check of controlStatusHander. With
            // several subscribers, all run in order, each sees Value as the previous one left it,
            // and the last value wins.
            controlStatusHander(this, ribbonEvent);

            if (!String.IsNullOrEmpty(ribbonEvent.Value)) attribute.Value = ribbonEvent.Value;
        }

        /// <summary>
        /// Asks Localize subscribers for replacement text. The current attribute text is not
        /// passed, since Value starts empty, so handlers identify the text from Id, Tag and Type
        /// alone. Only a non-empty answer replaces it.
        /// </summary>
        private void UpdateTextByLocalization(RibbonEvent ribbonEvent, XmlAttribute attribute, RibbonEvent.EnType type)
        {
            ribbonEvent.Type = type;
            // Reset for the same reason as in UpdateControlStatus: the RibbonEvent object is
            // shared across all attributes of one element.
            ribbonEvent.Value = "";

            // Called directly; UpdateRibbonXml has already checked that localizeHander is not
            // null.
            localizeHander(this, ribbonEvent);

            if (!String.IsNullOrEmpty(ribbonEvent.Value)) attribute.Value = ribbonEvent.Value;
        }

        #endregion

        #region RenderContents

        /// <summary>
        /// Reached only through base.Render, which the Render override calls just in design mode.
        /// There it writes a placeholder table with the control name and DisplayVersion. At run
        /// time Render writes its own markup and never calls the base implementation, so this
        /// method is not reached through it.
        /// </summary>
        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (GetDesignMode())
            {
                string designModeContents = "<table style='background-color: buttonface'>"; designModeContents += "<tr><td><FONT face=Arial><STRONG><FONT size=4>pinRibbon <FONT color=red>" + DisplayVersion + "</FONT></FONT></STRONG></FONT></td></tr>"; designModeContents += "</table>";
                designModeContents += "<table>";
                designModeContents += "<tr><td></td></tr>";
                designModeContents += "</table>";

                writer.Write(designModeContents);
                return;
            }

            // Only reached when GetDesignMode is false and something other than this class's
            // Render calls RenderContents. It then writes whatever the base WebControl renders as
            // contents.
            base.RenderContents(writer);
        }

        #endregion

        #region GetDesignMode

        /// <summary>
        /// Treats the control as in design mode when reading Page.Request.PhysicalApplicationPath
        /// throws, which happens with no Page or no live HTTP request. Any exception counts.
        /// OnPreRender, RenderContents and Render each call it separately, so the probe repeats on
        /// every call.
        /// </summary>
        private bool GetDesignMode()
        {
            try
            {
                string physicalPath = this.Page.Request.PhysicalApplicationPath;
                
                return false;
            }
            catch (Exception)
            {
            }

            // Reached only after an exception; a successful read returns false inside the try
            // block.
            return true;
        }
        #endregion

        #region Render

        /// <summary>
        /// Replaces WebControl rendering at run time. It reads the license key and writes only a
        /// message when Licensing rejects it. Otherwise it writes an empty div carrying the
        /// control's attributes and the class PinTabContainer, then an inline call to the client
        /// object's create method.
        /// </summary>
        protected override void Render(HtmlTextWriter output)
        {
            if (GetDesignMode())
            {
                base.Render(output);
                return;
            }

            // Get license key from Web.Config
            try
            {
                // Read from configuration on every render. A missing key gives null, which becomes
                // an empty string; any exception while reading configuration has the same result.
                this.licenseKey = System.Configuration.ConfigurationSettings.AppSettings.Get("PINRIBBONLICENSEKEY");

                if (licenseKey == null) licenseKey = "";
            }
            catch
            {
                licenseKey = "";
            }

            // validate license
            Licensing license = new Licensing(licenseKey, productCode);
            // On rejection only the message is written: no container div and no create() call. The
            // script block registered in OnPreRender is still on the page.
            if (!license.isValid())
            {
                output.Write("pinRibbon: License expired!");
                return;
            }

            // AddAttributesToRender writes the id, taken from ClientID when the control has an ID,
            // along with style attributes set on the control. The client object and the div
            // therefore share the ClientID.
            AddAttributesToRender(output);
            output.AddAttribute("class", "PinTabContainer");
            output.RenderBeginTag("div");
            // The div is closed at once with no children.
            output.RenderEndTag();

            // The script runs inline right after the div. It relies on the variable declared by
            // the block OnPreRender registered near the start of the form, and calls create() on
            // the object named by ClientID.
            string endTag = "<script>";
            endTag = endTag + this.ClientID + ".create();";
            endTag += "</script>";

            output.Write(endTag);
        }

        #endregion
    }

}
