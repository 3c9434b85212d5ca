// Stand-in for Telerik UI for ASP.NET AJAX RadRibbonBar, RadToolBar and RadPanelBar (Telerik.Web.UI): they render their
// tabs, groups, buttons and menus as HTML and post clicks back to the server, where they raise ButtonClick,
// MenuItemClick and SelectedTabChange. Called members only.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    public enum RibbonBarItemSize { Small, Medium, Large }
    public enum ToolBarImagePosition { Left, Right, AboveText, BelowText }

    public abstract class RibbonBarItem : WebControl
    {
        public string Text { get; set; }
        public string Value { get; set; }
        public string ImageUrl { get; set; }
        public string ImageUrlLarge { get; set; }
        public RibbonBarItemSize Size { get; set; }
    }
    public class RibbonBarButton : RibbonBarItem { }
    [ParseChildren(true), PersistChildren(false)]
    public class RibbonBarMenuItem : RibbonBarItem { public RibbonBarMenuItemCollection Items { get; } = new RibbonBarMenuItemCollection(); }
    [ParseChildren(true), PersistChildren(false)]
    public class RibbonBarMenu : RibbonBarItem { public RibbonBarMenuItemCollection Items { get; } = new RibbonBarMenuItemCollection(); }
    public class RibbonBarItemCollection : List<RibbonBarItem> { }
    public class RibbonBarMenuItemCollection : List<RibbonBarMenuItem> { }
    [ParseChildren(true), PersistChildren(false)]
    public class RibbonBarGroup : WebControl
    {
        public string Text { get; set; }
        public string Value { get; set; }
        public RibbonBarItemCollection Items { get; } = new RibbonBarItemCollection();
    }
    public class RibbonBarGroupCollection : List<RibbonBarGroup> { }
    [ParseChildren(true), PersistChildren(false)]
    public class RibbonBarTab : WebControl
    {
        public string Text { get; set; }
        public string Value { get; set; }
        public RibbonBarGroupCollection Groups { get; } = new RibbonBarGroupCollection();
    }
    public class RibbonBarTabCollection : List<RibbonBarTab> { }

    public class RibbonBarButtonClickEventArgs : EventArgs { public RibbonBarButtonClickEventArgs(RibbonBarGroup group, RibbonBarButton button) { Group = group; Button = button; } public RibbonBarGroup Group { get; } public RibbonBarButton Button { get; } }
    public class RibbonBarMenuItemClickEventArgs : EventArgs { public RibbonBarMenuItemClickEventArgs(RibbonBarGroup group, RibbonBarMenuItem item) { Group = group; Item = item; } public RibbonBarGroup Group { get; } public RibbonBarMenuItem Item { get; } }
    public class RibbonBarSelectedTabChangeEventArgs : EventArgs { public RibbonBarSelectedTabChangeEventArgs(RibbonBarTab tab) { Tab = tab; } public RibbonBarTab Tab { get; } }
    public delegate void RibbonBarButtonClickEventHandler(object sender, RibbonBarButtonClickEventArgs e);
    public delegate void RibbonBarMenuItemClickEventHandler(object sender, RibbonBarMenuItemClickEventArgs e);
    public delegate void RibbonBarSelectedTabChangeEventHandler(object sender, RibbonBarSelectedTabChangeEventArgs e);

    // Postback arguments: "t:<tab index>", "b:<tab>:<group>:<item>", "m:<tab>:<group>:<item>:<menu item>".
    [ParseChildren(true), PersistChildren(false)]
    public class RadRibbonBar : RadWebControl, IPostBackEventHandler
    {
        public RibbonBarTabCollection Tabs { get; } = new RibbonBarTabCollection();
        public int SelectedTabIndex { get; set; }
        public string OnClientButtonClicked { get; set; }
        public event RibbonBarButtonClickEventHandler ButtonClick;
        public event RibbonBarMenuItemClickEventHandler MenuItemClick;
        public event RibbonBarSelectedTabChangeEventHandler SelectedTabChange;

        public RibbonBarTab FindTabByValue(string value) { return Tabs.FirstOrDefault(t => t.Value == value); }
        public RibbonBarGroup FindGroupByValue(string value) { return Tabs.SelectMany(t => t.Groups).FirstOrDefault(g => g.Value == value); }
        public RibbonBarButton FindButtonByValue(string value) { return Tabs.SelectMany(t => t.Groups).SelectMany(g => g.Items).OfType<RibbonBarButton>().FirstOrDefault(b => b.Value == value); }

        public void RaisePostBackEvent(string eventArgument)
        {
            var a = eventArgument.Split(':').Skip(1).Select(int.Parse).ToArray();
            var tab = Tabs[a[0]];
            if (eventArgument[0] == 't') { SelectedTabIndex = a[0]; SelectedTabChange?.Invoke(this, new RibbonBarSelectedTabChangeEventArgs(tab)); return; }
            SelectedTabIndex = a[0];
            var group = tab.Groups[a[1]];
            var item = group.Items[a[2]];
            if (eventArgument[0] == 'b') ButtonClick?.Invoke(this, new RibbonBarButtonClickEventArgs(group, (RibbonBarButton)item));
            else MenuItemClick?.Invoke(this, new RibbonBarMenuItemClickEventArgs(group, ((RibbonBarMenu)item).Items[a[3]]));
        }

        string Click(string arg, RibbonBarItem item)
        {
            string client = string.IsNullOrEmpty(OnClientButtonClicked) || item == null ? "" :
                "if(typeof " + OnClientButtonClicked + "==='function'){" + OnClientButtonClicked + "(this,{get_button:function(){return {_value:'" + HttpUtility.JavaScriptStringEncode(item.Value) + "'};}});}";
            return client + Page.ClientScript.GetPostBackEventReference(this, arg) + ";return false;";
        }

        protected override void RenderContents(HtmlTextWriter w)
        {
            w.Write("<ul class=\"rrbTabs\" style=\"list-style:none;margin:0;padding:0\">");
            for (int t = 0; t < Tabs.Count; t++)
            {
                if (!Tabs[t].Visible) continue;
                w.Write("<li style=\"display:inline-block;padding:2px 8px;" + (t == SelectedTabIndex ? "font-weight:bold;border-bottom:2px solid #36c" : "") + "\">");
                if (Tabs[t].Enabled) w.Write("<a href=\"#\" onclick=\"" + HttpUtility.HtmlAttributeEncode(Click("t:" + t, null)) + "\">" + HttpUtility.HtmlEncode(Tabs[t].Text) + "</a>");
                else w.Write("<span style=\"color:gray\">" + HttpUtility.HtmlEncode(Tabs[t].Text) + "</span>");
                w.Write("</li>");
            }
            w.Write("</ul>");
            if (SelectedTabIndex < 0 || SelectedTabIndex >= Tabs.Count) return;
            var tab = Tabs[SelectedTabIndex];
            w.Write("<div class=\"rrbGroups\">");
            for (int g = 0; g < tab.Groups.Count; g++)
            {
                var group = tab.Groups[g];
                if (!group.Visible) continue;
                w.Write("<fieldset style=\"display:inline-block;vertical-align:top\"" + (group.Enabled && tab.Enabled ? "" : " disabled") + "><legend>" + HttpUtility.HtmlEncode(group.Text) + "</legend>");
                for (int i = 0; i < group.Items.Count; i++)
                {
                    var item = group.Items[i];
                    if (!item.Visible) continue;
                    string img = item.Size == RibbonBarItemSize.Large ? item.ImageUrlLarge ?? item.ImageUrl : item.ImageUrl ?? item.ImageUrlLarge;
                    string face = (string.IsNullOrEmpty(img) ? "" : "<img src=\"" + HttpUtility.HtmlAttributeEncode(ResolveUrl(img)) + "\" alt=\"\"/><br/>") + HttpUtility.HtmlEncode(item.Text);
                    string prefix = g + ":" + i;
                    if (item is RibbonBarMenu menu)
                    {
                        w.Write("<span style=\"display:inline-block;text-align:center\">" + face + "<br/><select onchange=\"if(this.value)" + HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(this, "m:" + SelectedTabIndex + ":" + prefix + ":").Replace(":')", ":'+this.value)")) + "\"" + (item.Enabled ? "" : " disabled") + "><option value=\"\"></option>");
                        for (int m = 0; m < menu.Items.Count; m++) if (menu.Items[m].Visible) w.Write("<option value=\"" + m + "\">" + HttpUtility.HtmlEncode(menu.Items[m].Text) + "</option>");
                        w.Write("</select></span>");
                    }
                    else
                        w.Write("<button type=\"button\" style=\"vertical-align:top\" onclick=\"" + HttpUtility.HtmlAttributeEncode(Click("b:" + SelectedTabIndex + ":" + prefix, item)) + "\"" + (item.Enabled ? "" : " disabled") + ">" + face + "</button>");
                }
                w.Write("</fieldset>");
            }
            w.Write("</div>");
        }
    }

    // ---- tool bar ----
    public class RadToolBarItem : WebControl
    {
        public string Text { get; set; }
        public string Value { get; set; }
        public string ImageUrl { get; set; }
        public string CommandName { get; set; }
        public string CommandArgument { get; set; }
        public ToolBarImagePosition ImagePosition { get; set; }
        public bool IsSeparator { get; set; }
        public bool PostBack { get; set; } = true;
        public bool CheckOnClick { get; set; }
        public bool Checked { get; set; }
    }
    public class RadToolBarButton : RadToolBarItem
    {
        public RadToolBarButton() { }
        public RadToolBarButton(string text) { Text = text; }
    }
    public class RadToolBarButtonCollection : List<RadToolBarButton> { public RadToolBarButton FindButtonByValue(string value) { return this.FirstOrDefault(b => b.Value == value); } }
    [ParseChildren(true), PersistChildren(false)]
    public class RadToolBarDropDown : RadToolBarItem
    {
        public RadToolBarDropDown() { }
        public RadToolBarDropDown(string text) { Text = text; }
        public RadToolBarButtonCollection Buttons { get; } = new RadToolBarButtonCollection();
        public Unit DropDownWidth { get; set; }
    }
    public class RadToolBarItemCollection : List<RadToolBarItem> { public RadToolBarItem FindItemByText(string text) { return this.FirstOrDefault(i => i.Text == text); } public RadToolBarItem FindItemByValue(string value) { return this.FirstOrDefault(i => i.Value == value); } }
    public class RadToolBarEventArgs : EventArgs { public RadToolBarEventArgs(RadToolBarItem item) { Item = item; } public RadToolBarItem Item { get; } }
    public delegate void RadToolBarEventHandler(object sender, RadToolBarEventArgs e);
    // Each button posts back "<item>" or "<drop down>:<button>"; ButtonClick then names the button, and its command bubbles up.
    [ParseChildren(true), PersistChildren(false)]
    public class RadToolBar : RadWebControl, IPostBackEventHandler
    {
        public RadToolBarItemCollection Items { get; } = new RadToolBarItemCollection();
        public bool AutoPostBack { get; set; } = true;
        public string OnClientButtonClicking { get; set; }
        public event RadToolBarEventHandler ButtonClick;
        public RadToolBarItem FindItemByValue(string value) { return Items.FirstOrDefault(i => i.Value == value) ?? Items.OfType<RadToolBarDropDown>().SelectMany(d => d.Buttons).FirstOrDefault(b => b.Value == value); }
        public RadToolBarItem FindItemByText(string text) { return Items.FirstOrDefault(i => i.Text == text); }
        public void RaisePostBackEvent(string eventArgument)
        {
            var a = eventArgument.Split(':').Select(int.Parse).ToArray();
            RadToolBarItem item = Items[a[0]];
            if (a.Length > 1) item = ((RadToolBarDropDown)item).Buttons[a[1]];
            if (item.CheckOnClick) item.Checked = !item.Checked;
            ButtonClick?.Invoke(this, new RadToolBarEventArgs(item));
            if (!string.IsNullOrEmpty(item.CommandName)) RaiseBubbleEvent(this, new CommandEventArgs(item.CommandName, item.CommandArgument)); // e.g. to a grid's ItemCommand
        }
        string Button(RadToolBarItem item, string arg)
        {
            string face = (string.IsNullOrEmpty(item.ImageUrl) ? "" : "<img src=\"" + HttpUtility.HtmlAttributeEncode(ResolveUrl(item.ImageUrl)) + "\" alt=\"\"/>") + HttpUtility.HtmlEncode(item.Text);
            string click = (string.IsNullOrEmpty(OnClientButtonClicking) ? "" : "var a={_c:false,set_cancel:function(v){this._c=v;},get_cancel:function(){return this._c;},get_item:function(){return {get_value:function(){return '" + HttpUtility.JavaScriptStringEncode(item.Value) + "';},get_text:function(){return '" + HttpUtility.JavaScriptStringEncode(item.Text) + "';}};}};" + OnClientButtonClicking + "(this,a);if(a._c)return false;")
                + (AutoPostBack && item.PostBack ? Page.ClientScript.GetPostBackEventReference(this, arg) + ";" : "") + "return false;";
            return "<button type=\"button\"" + (item.Enabled ? "" : " disabled") + " onclick=\"" + HttpUtility.HtmlAttributeEncode(click) + "\">" + face + "</button>";
        }
        protected override void RenderContents(HtmlTextWriter w)
        {
            for (int i = 0; i < Items.Count; i++)
            {
                var item = Items[i];
                if (!item.Visible) continue;
                if (item.IsSeparator) { w.Write(" | "); continue; }
                if (item is RadToolBarDropDown dd)
                {
                    w.Write("<span class=\"rtbDropDown\">" + HttpUtility.HtmlEncode(dd.Text) + ": ");
                    for (int b = 0; b < dd.Buttons.Count; b++) if (dd.Buttons[b].Visible && !dd.Buttons[b].IsSeparator) w.Write(Button(dd.Buttons[b], i + ":" + b));
                    w.Write("</span>");
                }
                else w.Write(Button(item, i.ToString()));
            }
        }
    }

    // ---- panel bar: a list of headed links ----
    [ParseChildren(true), PersistChildren(false)]
    public class RadPanelItem : WebControl
    {
        public RadPanelItem() { }
        public RadPanelItem(string text) { Text = text; }
        public RadPanelItem(string text, string navigateUrl) { Text = text; NavigateUrl = navigateUrl; }
        public string Text { get; set; }
        public string Value { get; set; }
        public string NavigateUrl { get; set; }
        public bool Expanded { get; set; }
        public RadPanelItemCollection Items { get; } = new RadPanelItemCollection();
    }
    public class RadPanelItemCollection : List<RadPanelItem> { }
    [ParseChildren(true), PersistChildren(false)]
    public class RadPanelBar : RadWebControl
    {
        public RadPanelItemCollection Items { get; } = new RadPanelItemCollection();
        protected override void RenderContents(HtmlTextWriter w) { Write(w, Items); }
        void Write(HtmlTextWriter w, RadPanelItemCollection items)
        {
            w.Write("<ul>");
            foreach (var i in items.Where(i => i.Visible))
            {
                w.Write("<li>" + (string.IsNullOrEmpty(i.NavigateUrl) ? HttpUtility.HtmlEncode(i.Text) : "<a href=\"" + HttpUtility.HtmlAttributeEncode(ResolveUrl(i.NavigateUrl)) + "\">" + HttpUtility.HtmlEncode(i.Text) + "</a>"));
                if (i.Items.Count > 0) Write(w, i.Items);
                w.Write("</li>");
            }
            w.Write("</ul>");
        }
    }
}
