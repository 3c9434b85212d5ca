// Stand-in for Telerik UI for ASP.NET AJAX RadTreeView and RadListView (Telerik.Web.UI). The tree renders its nodes
// (from code, markup or an XML content file) as nested lists with their templates and check boxes, keeps the
// checked state across postbacks and raises NodeClick/NodeCheck/TemplateNeeded. The list view binds its data
// source (or raises NeedDataSource) into its layout and item templates, pages, and keeps selected items.
// Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;

namespace Telerik.Web.UI
{
    public class RadTreeNodeCollection : System.Collections.ObjectModel.Collection<RadTreeNode>
    {
        readonly Control owner;
        public RadTreeNodeCollection(Control owner) { this.owner = owner; }
        protected override void InsertItem(int index, RadTreeNode node) { base.InsertItem(index, node); owner.Controls.Add(node); }
        protected override void ClearItems() { foreach (var n in this) owner.Controls.Remove(n); base.ClearItems(); }
    }
    // A node is a naming container: its template is instantiated into it, and its child nodes are its child controls.
    [ParseChildren(true), PersistChildren(false)]
    public class RadTreeNode : WebControl, INamingContainer
    {
        public RadTreeNode() { Nodes = new RadTreeNodeCollection(this); }
        public RadTreeNode(string text) : this() { Text = text; }
        public RadTreeNode(string text, string value) : this(text) { Value = value; }
        public string Text { get; set; }
        public string Value { get; set; }
        public string NavigateUrl { get; set; }
        public string ImageUrl { get; set; }
        public bool Expanded { get; set; }
        public bool Checked { get; set; }
        public bool Selected { get; set; }
        public ITemplate NodeTemplate { get; set; }
        public RadTreeNodeCollection Nodes { get; }
        public RadTreeNode ParentNode { get { return Parent as RadTreeNode; } }
        public RadTreeView TreeView { get { Control c = Parent; while (c != null && !(c is RadTreeView)) c = c.Parent; return (RadTreeView)c; } }
        internal bool templated;
        public IEnumerable<RadTreeNode> GetAllNodes() { return Nodes.SelectMany(n => new[] { n }.Concat(n.GetAllNodes())); }
    }
    public class RadTreeNodeEventArgs : EventArgs { public RadTreeNodeEventArgs(RadTreeNode node) { Node = node; } public RadTreeNode Node { get; } }
    public delegate void RadTreeViewEventHandler(object sender, RadTreeNodeEventArgs e);

    [ParseChildren(true), PersistChildren(false)]
    public class RadTreeView : RadWebControl, IPostBackEventHandler, IPostBackDataHandler
    {
        public RadTreeView() { Nodes = new RadTreeNodeCollection(this); }
        public RadTreeNodeCollection Nodes { get; }
        public bool CheckBoxes { get; set; }
        public event RadTreeViewEventHandler NodeClick;
        public event RadTreeViewEventHandler NodeCheck;
        public event RadTreeViewEventHandler TemplateNeeded;
        public IList<RadTreeNode> GetAllNodes() { return Nodes.SelectMany(n => new[] { n }.Concat(n.GetAllNodes())).ToList(); }

        // Loads nodes from an XML file of <Node Text=".." Value=".." Expanded="True"> elements (any root element).
        public void LoadContentFile(string path)
        {
            string file = path.StartsWith("~") || !System.IO.Path.IsPathRooted(path) ? HttpContext.Current.Server.MapPath(path.Replace('\\', '/')) : path;
            var doc = new XmlDocument(); doc.Load(file);
            Nodes.Clear();
            loaded = true;
            Load(doc.DocumentElement, Nodes);
            InstantiateTemplates(Nodes);
        }
        void Load(XmlNode parent, RadTreeNodeCollection into)
        {
            foreach (XmlElement e in parent.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "Node"))
            {
                var n = new RadTreeNode(e.GetAttribute("Text"), e.HasAttribute("Value") ? e.GetAttribute("Value") : e.GetAttribute("Text"))
                { Expanded = e.GetAttribute("Expanded") == "True", Checked = e.GetAttribute("Checked") == "True", NavigateUrl = e.GetAttribute("NavigateUrl"), ImageUrl = e.GetAttribute("ImageUrl") };
                into.Add(n);
                Load(e, n.Nodes);
            }
        }
        void InstantiateTemplates(IEnumerable<RadTreeNode> nodes)
        {
            foreach (var n in nodes.ToList())
            {
                TemplateNeeded?.Invoke(this, new RadTreeNodeEventArgs(n));
                if (n.NodeTemplate != null && !n.templated) { n.templated = true; var kids = n.Nodes.ToList(); foreach (var k in kids) n.Controls.Remove(k); n.NodeTemplate.InstantiateIn(n); foreach (var k in kids) n.Controls.Add(k); n.DataBind(); }
                InstantiateTemplates(n.Nodes);
            }
        }
        protected override void OnInit(EventArgs e) { base.OnInit(e); Page?.RegisterRequiresPostBack(this); }
        protected override void OnLoad(EventArgs e) { base.OnLoad(e); InstantiateTemplates(Nodes); }

        List<RadTreeNode> changed = new List<RadTreeNode>();
        public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            if (!CheckBoxes || postCollection[UniqueID + "$posted"] == null) return false;
            var on = new HashSet<string>(postCollection.GetValues(UniqueID + "$checked") ?? new string[0]);
            foreach (var n in GetAllNodes()) { bool c = on.Contains(n.UniqueID); if (c != n.Checked) { n.Checked = c; changed.Add(n); } }
            return changed.Count > 0;
        }
        public void RaisePostDataChangedEvent() { foreach (var n in changed) NodeCheck?.Invoke(this, new RadTreeNodeEventArgs(n)); }
        public void RaisePostBackEvent(string eventArgument)
        {
            var node = GetAllNodes().FirstOrDefault(n => n.UniqueID == eventArgument);
            if (node == null) return;
            foreach (var n in GetAllNodes()) n.Selected = false;
            node.Selected = true;
            NodeClick?.Invoke(this, new RadTreeNodeEventArgs(node));
        }
        // Nodes loaded from a content file are kept in view state (text, value, url, image, children) and rebuilt on postback.
        bool loaded;
        static object[] Save(RadTreeNode n) { return new object[] { n.Text, n.Value, n.NavigateUrl, n.ImageUrl, n.Nodes.Select(Save).ToArray() }; }
        static RadTreeNode Restore(object[] a)
        {
            var n = new RadTreeNode((string)a[0], (string)a[1]) { NavigateUrl = (string)a[2], ImageUrl = (string)a[3] };
            foreach (object[] c in (object[])a[4]) n.Nodes.Add(Restore(c));
            return n;
        }
        protected override void LoadViewState(object savedState)
        {
            var t = (Triplet)savedState; base.LoadViewState(t.First);
            if (t.Third is object[] saved) { loaded = true; Nodes.Clear(); foreach (object[] a in saved) Nodes.Add(Restore(a)); InstantiateTemplates(Nodes); }
            var state = (Dictionary<string, bool[]>)t.Second;
            foreach (var n in GetAllNodes()) if (state.TryGetValue(n.UniqueID, out var f)) { n.Checked = f[0]; n.Expanded = f[1]; n.Selected = f[2]; }
        }
        protected override object SaveViewState()
        {
            return new Triplet(base.SaveViewState(), GetAllNodes().ToDictionary(n => n.UniqueID, n => new[] { n.Checked, n.Expanded, n.Selected }), loaded ? Nodes.Select(Save).ToArray() : null);
        }

        protected override void RenderContents(HtmlTextWriter w)
        {
            if (CheckBoxes) w.Write("<input type=\"hidden\" name=\"" + UniqueID + "$posted\" value=\"1\"/>");
            RenderNodes(w, Nodes);
        }
        void RenderNodes(HtmlTextWriter w, IEnumerable<RadTreeNode> nodes)
        {
            w.Write("<ul class=\"rtUL\">");
            foreach (var n in nodes.Where(n => n.Visible))
            {
                w.Write("<li class=\"rtLI\"><details" + (n.Expanded || n.Nodes.Count == 0 ? " open" : "") + "><summary" + (n.Nodes.Count == 0 ? " style=\"list-style:none\"" : "") + ">");
                if (CheckBoxes) w.Write("<input type=\"checkbox\" name=\"" + UniqueID + "$checked\" value=\"" + HttpUtility.HtmlAttributeEncode(n.UniqueID) + "\"" + (n.Checked ? " checked" : "") + "/>");
                if (!string.IsNullOrEmpty(n.ImageUrl)) w.Write("<img src=\"" + HttpUtility.HtmlAttributeEncode(ResolveUrl(n.ImageUrl)) + "\" alt=\"\"/>");
                if (n.NodeTemplate != null) foreach (Control c in n.Controls) { if (!(c is RadTreeNode)) c.RenderControl(w); }
                else if (!string.IsNullOrEmpty(n.NavigateUrl)) w.Write("<a href=\"" + HttpUtility.HtmlAttributeEncode(ResolveUrl(n.NavigateUrl)) + "\">" + HttpUtility.HtmlEncode(n.Text) + "</a>");
                else w.Write("<a href=\"#\"" + (n.Selected ? " style=\"font-weight:bold\"" : "") + " onclick=\"" + HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(this, n.UniqueID) + ";return false;") + "\">" + HttpUtility.HtmlEncode(n.Text) + "</a>");
                w.Write("</summary>");
                if (n.Nodes.Count > 0) RenderNodes(w, n.Nodes);
                w.Write("</details></li>");
            }
            w.Write("</ul>");
        }
    }

    // ---- list view ----
    public class RadListViewDataItem : Control, INamingContainer, IDataItemContainer
    {
        public RadListViewDataItem(RadListView owner, int index, object dataItem) { OwnerListView = owner; DataItemIndex = index; DataItem = dataItem; }
        public RadListView OwnerListView { get; }
        public object DataItem { get; set; }
        public int DataItemIndex { get; }
        public int DisplayIndex { get { return DataItemIndex; } }
        public bool Selected { get { return OwnerListView.SelectedIndexes.Contains(DataItemIndex); } set { OwnerListView.SetSelected(DataItemIndex, value); } }
        public object GetDataKeyValue(string keyName) { return OwnerListView.Keys(DataItemIndex).TryGetValue(keyName, out var v) ? v : null; }
        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            if (args is CommandEventArgs ce && ce.CommandName == "Select") { Selected = !Selected; OwnerListView.Rebind(); return true; }
            return false;
        }
    }
    public class RadListViewDataItemCollection : List<RadListViewDataItem> { }
    public class RadListViewNeedDataSourceEventArgs : EventArgs { }
    public delegate void RadListViewNeedDataSourceEventHandler(object sender, RadListViewNeedDataSourceEventArgs e);
    [ParseChildren(true), PersistChildren(false)]
    public class RadListView : RadWebControl, INamingContainer
    {
        bool bound;
        public object DataSource { get; set; }
        public string[] DataKeyNames { get; set; } = new string[0];
        public bool AllowPaging { get; set; }
        public int PageSize { get; set; } = 10;
        public int CurrentPageIndex { get { return (int?)ViewState["Page"] ?? 0; } set { ViewState["Page"] = value; } }
        public bool AllowMultiItemSelection { get; set; }
        string ItemPlaceholderID = "itemPlaceholder";
        [TemplateContainer(typeof(RadListViewDataItem))] public ITemplate ItemTemplate { get; set; }
        [TemplateContainer(typeof(RadListViewDataItem))] public ITemplate SelectedItemTemplate { get; set; }
        public ITemplate LayoutTemplate { get; set; }
        public event RadListViewNeedDataSourceEventHandler NeedDataSource;
        public RadListViewDataItemCollection Items { get; } = new RadListViewDataItemCollection();
        public RadListViewDataItemCollection SelectedItems { get { var c = new RadListViewDataItemCollection(); c.AddRange(Items.Where(i => i.Selected)); return c; } }
        internal List<int> SelectedIndexes { get { var l = (List<int>)ViewState["Sel"]; if (l == null) ViewState["Sel"] = l = new List<int>(); return l; } }
        internal void SetSelected(int index, bool on)
        {
            var l = SelectedIndexes;
            if (on && !l.Contains(index)) { if (!AllowMultiItemSelection) l.Clear(); l.Add(index); }
            if (!on) l.Remove(index);
            ViewState.SetItemDirty("Sel", true);
        }
        // The data key values of each item are kept in view state, so selected items answer after a postback.
        internal Dictionary<string, object> Keys(int index) { var k = (Dictionary<int, Dictionary<string, object>>)ViewState["Keys"]; return k != null && k.TryGetValue(index, out var d) ? d : new Dictionary<string, object>(); }

        public void Rebind() { NeedDataSource?.Invoke(this, new RadListViewNeedDataSourceEventArgs()); DataBind(); }
        public override void DataBind()
        {
            Controls.Clear(); Items.Clear();
            Control host = this;
            if (LayoutTemplate != null) { var layout = new PlaceHolder(); Controls.Add(layout); LayoutTemplate.InstantiateIn(layout); host = layout.FindControl(ItemPlaceholderID) ?? layout; }
            object src = DataSource is System.Data.DataTable dt ? dt.DefaultView : DataSource;
            var rows = src is IEnumerable e ? e.Cast<object>().ToList() : new List<object>();
            var keys = new Dictionary<int, Dictionary<string, object>>();
            int first = AllowPaging ? CurrentPageIndex * PageSize : 0;
            for (int i = 0; i < rows.Count; i++)
            {
                keys[i] = DataKeyNames.ToDictionary(k => k, k => DataBinder.Eval(rows[i], k));
                if (i < first || (AllowPaging && i >= first + PageSize)) continue;
                var item = new RadListViewDataItem(this, i, rows[i]) { ID = "i" + i };
                Items.Add(item);
                var insertAt = host.Controls.IndexOf(host.FindControl(ItemPlaceholderID));
                if (host is PlaceHolder ph && ph.ID == ItemPlaceholderID) host.Controls.Add(item); else if (insertAt >= 0) host.Controls.AddAt(insertAt, item); else host.Controls.Add(item);
                (item.Selected && SelectedItemTemplate != null ? SelectedItemTemplate : ItemTemplate)?.InstantiateIn(item);
                item.DataBind();
            }
            ViewState["Keys"] = keys;
            bound = true;
        }
        protected override void OnLoad(EventArgs e) { base.OnLoad(e); if (Page.IsPostBack && !bound) Rebind(); }
        protected override void OnPreRender(EventArgs e) { if (!bound) Rebind(); base.OnPreRender(e); }
    }
}
