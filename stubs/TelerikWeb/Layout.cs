// Stand-in for Telerik UI for ASP.NET AJAX RadPageLayout and RadSplitter (Telerik.Web.UI): containers rendered as
// div elements (a 12-column fluid grid for the page layout, flex boxes for the splitter panes). Called members only.
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using Telerik.Web.UI.PageLayout;
using Telerik.Web.UI.PageLayout.Enums;

namespace Telerik.Web.UI.PageLayout
{
    public enum TagName { Div, Section, Article, Aside, Header, Footer, Nav, Main }
    // Columns and rows added here become child controls of their owner.
    public class LayoutChildCollection<T> : System.Collections.ObjectModel.Collection<T> where T : Control
    {
        readonly Control owner;
        public LayoutChildCollection(Control owner) { this.owner = owner; }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); owner.Controls.Add(item); }
    }
    public class LayoutColumnCollection : LayoutChildCollection<LayoutColumn> { public LayoutColumnCollection(Control owner) : base(owner) { } }
    public class LayoutRowCollection : LayoutChildCollection<LayoutRow> { public LayoutRowCollection(Control owner) : base(owner) { } }
}

namespace Telerik.Web.UI.PageLayout.Enums
{
    public enum RowType { Row, Container, Region, Generic }
    public enum GridType { Fixed, Fluid }
}

namespace Telerik.Web.UI
{
    public class LayoutColumn : WebControl
    {
        public LayoutColumn() : base(HtmlTextWriterTag.Div) { }
        public int Span { get; set; } = 12;
        public int SpanXs { get; set; }
        public int Push { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            Style["display"] = "inline-block"; Style["vertical-align"] = "top"; Style["box-sizing"] = "border-box";
            Style["width"] = (Span * 100.0 / 12).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) + "%";
            if (Push > 0) Style["margin-left"] = (Push * 100.0 / 12).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) + "%";
            base.AddAttributesToRender(writer);
        }
    }
    [ParseChildren(true), PersistChildren(false)]
    public class LayoutRow : WebControl
    {
        public LayoutRow() : base(HtmlTextWriterTag.Div)
        {
            Columns = new LayoutColumnCollection(this); Rows = new LayoutRowCollection(this);
            Content = new PlaceHolder(); Controls.Add(Content);
        }
        public LayoutColumnCollection Columns { get; }
        public LayoutRowCollection Rows { get; }
        public PlaceHolder Content { get; }
        public RowType RowType { get; set; }
        public TagName WrapperHtmlTag { get; set; }
        protected override string TagName { get { return WrapperHtmlTag.ToString().ToLowerInvariant(); } }
    }
    [ParseChildren(true), PersistChildren(false)]
    public class RadPageLayout : RadWebControl
    {
        public RadPageLayout() { Rows = new LayoutRowCollection(this); }
        public LayoutRowCollection Rows { get; }
        public GridType GridType { get; set; }
    }

    // ---- splitter ----
    public enum SplitterPaneScrolling { Both, X, Y, None }
    public enum SplitBarCollapseMode { None, Forward, Backward, Both }
    [ParseChildren(false), PersistChildren(true)]
    public class RadSplitter : RadWebControl
    {
        public Orientation Orientation { get; set; } = Orientation.Vertical;
        public int PanesBorderSize { get; set; } = 1;
        public bool ResizeWithParentPane { get; set; }
        public string OnClientLoad { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            Style["display"] = "flex"; Style["flex-direction"] = Orientation == Orientation.Vertical ? "row" : "column";
            base.AddAttributesToRender(writer);
        }
    }
    [ParseChildren(false), PersistChildren(true)]
    public class RadPane : RadWebControl
    {
        public SplitterPaneScrolling Scrolling { get; set; }
        public bool Collapsed { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (Width.IsEmpty) Style["flex"] = "1"; else Style["flex"] = "0 0 " + Width;
            Style["overflow"] = Scrolling == SplitterPaneScrolling.None ? "hidden" : "auto";
            if (Collapsed) Style["display"] = "none";
            base.AddAttributesToRender(writer);
        }
    }
    public class RadSplitBar : RadWebControl
    {
        public SplitBarCollapseMode CollapseMode { get; set; }
        public bool EnableResize { get; set; } = true;
        protected override void AddAttributesToRender(HtmlTextWriter writer) { Style["flex"] = "0 0 4px"; Style["background"] = "#ccc"; base.AddAttributesToRender(writer); }
    }
    // Sliding panes are shown as titled, collapsible sections (details elements).
    [ParseChildren(false), PersistChildren(true)]
    public class RadSlidingZone : RadWebControl
    {
        public bool ClickToOpen { get; set; }
        public string DockedPaneId { get; set; }
    }
    [ParseChildren(false), PersistChildren(true)]
    public class RadSlidingPane : RadWebControl
    {
        public RadSlidingPane() : base(HtmlTextWriterTag.Unknown) { }
        public string Title { get; set; }
        public bool EnableResize { get; set; } = true;
        public SplitterPaneScrolling Scrolling { get; set; }
        protected override void Render(HtmlTextWriter writer)
        {
            var zone = Parent as RadSlidingZone;
            bool open = zone != null && zone.DockedPaneId == ID;
            writer.Write("<details id=\"" + ClientID + "\"" + (open ? " open" : "") + "><summary>" + System.Web.HttpUtility.HtmlEncode(Title) + "</summary>");
            RenderChildren(writer);
            writer.Write("</details>");
        }
    }
}
