// Stand-in for Infragistics.Win.UltraWinToolbars (UltraToolbarsManager with toolbars, ribbon tabs/groups and tools):
// toolbars become WinForms ToolStrips and the ribbon a MenuStrip (tab = menu, group = section) in the docking container.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum DropDownArrowStyle { Default, None, Standard, Segmented }
    public enum GrabHandleStyle { Default, None, Hidden, RaisedInsideLight, Standard }
    public enum RuntimeCustomizationOptions { None = 0, All = -1 }
    public enum ToolDisplayStyle { Default, ImageAndText, ImageOnlyOnToolbars, TextOnlyAlways, TextOnlyInMenus, DefaultForToolType }
    public enum ToolTipDisplayStyle { Default, None, Standard, ToolTipsWithShortcutKeys, OnlyWhenTruncated, BalloonTip }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, Office2007, Office2010, Office2013, VisualStudio2005, WindowsVista }

    public class AppearancesSmall { public Appearance Appearance { get; set; } = new Appearance(); public Appearance AppearanceOnMenu { get; set; } = new Appearance(); public Appearance AppearanceOnToolbar { get; set; } = new Appearance(); }
    public class AppearancesLarge { public Appearance Appearance { get; set; } = new Appearance(); }

    public class SharedProps : ToolPropsBase
    {
        internal ToolBase Tool; private string caption; private bool enabled = true, visible = true;
        public override string Caption { get => caption; set { caption = value; Tool?.Sync(); } }
        public bool Enabled { get => enabled; set { enabled = value; Tool?.Sync(); } }
        public bool Visible { get => visible; set { visible = value; Tool?.Sync(); } }
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        public ToolDisplayStyle DisplayStyle { get; set; }
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
        public AppearancesLarge AppearancesLarge { get; } = new AppearancesLarge();
        public bool AllowMultipleInstances { get; set; }
        public bool Spring { get; set; }
        public int Width { get; set; }
        public Shortcut Shortcut { get; set; }
        public string Category { get; set; }
        public void Reset() { caption = null; enabled = visible = true; Tool?.Sync(); }
        public void ResetCaption() { caption = null; Tool?.Sync(); }
        public void ResetAppearancesSmall() { }
        public void ResetAppearancesLarge() { }
        public void Dispose() { }
    }
    public class InstanceProps
    {
        public string Caption { get; set; }
        public bool IsFirstInGroup { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
        public object Tag { get; set; }
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
        public AppearancesLarge AppearancesLarge { get; } = new AppearancesLarge();
        public ToolDisplayStyle DisplayStyle { get; set; }
    }
    public enum RibbonToolSize { Default, Normal, Large, ImageOnly }

    public abstract class ToolBase : Component
    {
        internal readonly List<ToolStripItem> Items = new List<ToolStripItem>();
        internal UltraToolbarsManager Manager;
        protected ToolBase(string key) { Key = key; SharedPropsInternal = new SharedProps { Tool = this }; }
        public string Key { get; set; }
        // A toolbar's instance of a tool shares its root tool's (the manager's tool of that key) shared properties.
        internal ToolBase Root;
        public SharedProps SharedProps => Root?.SharedPropsInternal ?? SharedPropsInternal;
        public SharedProps SharedPropsInternal { get; }
        public InstanceProps InstanceProps { get; } = new InstanceProps();
        public object Tag { get => SharedProps.Tag; set => SharedProps.Tag = value; }
        public string CaptionResolved => SharedProps.Caption ?? Key;
        public UltraToolbarsManager ToolbarsManager => Manager;
        public event ToolClickEventHandler ToolClick;
        internal virtual ToolStripItem CreateItem()
        {
            var i = new ToolStripButton(CaptionResolved) { Tag = this };
            i.Click += (s, e) => Click();
            Items.Add(i); SyncItem(i); return i;
        }
        internal void Click() { ToolClick?.Invoke(this, new ToolClickEventArgs(this, null)); Manager?.RaiseToolClick(this); }
        internal void Sync() { foreach (var i in Items) SyncItem(i); }
        protected virtual void SyncItem(ToolStripItem i)
        {
            i.Text = CaptionResolved; i.Enabled = SharedProps.Enabled; i.Visible = SharedProps.Visible && InstanceProps.Visible; i.ToolTipText = SharedProps.ToolTipText;
            if (SharedProps.AppearancesSmall.Appearance.Image is Image img) i.Image = img;
        }
        public ToolBase Clone() => (ToolBase)MemberwiseClone();
        public override string ToString() => Key;
    }
    public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }
    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key) { }
        internal override ToolStripItem CreateItem() { var i = new ToolStripLabel(CaptionResolved) { Tag = this }; Items.Add(i); SyncItem(i); return i; }
    }
    public class StateButtonTool : ButtonTool
    {
        private bool check;
        public StateButtonTool(string key) : base(key) { }
        public StateButtonTool(string key, string optionSetKey) : base(key) { OptionSetKey = optionSetKey; }
        public string OptionSetKey { get; set; }
        public bool Checked
        {
            get => check;
            set
            {
                check = value; foreach (var i in Items) if (i is ToolStripButton b) b.Checked = value;
                if (value && OptionSetKey != null && Manager != null) foreach (var t in Manager.Tools.OfType<StateButtonTool>()) if (t != this && t.OptionSetKey == OptionSetKey) t.Checked = false;
            }
        }
        internal override ToolStripItem CreateItem() { var i = (ToolStripButton)base.CreateItem(); i.Click += (s, e) => Checked = !Checked || OptionSetKey != null; return i; }
    }
    public enum ToolbarsMenuDisplayStyle { Default, DisplayCheckmark, DisplayToolImage }
    public class TextBoxTool : ToolBase
    {
        private readonly ToolStripTextBox box = new ToolStripTextBox();
        public TextBoxTool(string key) : base(key) { }
        public string Text { get => box.Text; set => box.Text = value; }
        public Appearance EditAppearance { get; set; } = new Appearance();
        internal override ToolStripItem CreateItem() { Items.Add(box); box.Tag = this; return box; }
    }
    public class ComboBoxTool : ToolBase
    {
        private readonly ToolStripComboBox box = new ToolStripComboBox();
        public ComboBoxTool(string key) : base(key) { box.SelectedIndexChanged += (s, e) => ToolValueChanged?.Invoke(this, EventArgs.Empty); }
        private ValueList list;
        public ValueList ValueList { get => list; set { list = value; box.Items.Clear(); if (value != null) box.Items.AddRange(value.ValueListItems.ToArray()); } }
        public int SelectedIndex { get => box.SelectedIndex; set { if (box.Items.Count == 0 && list != null) ValueList = list; box.SelectedIndex = value; } }
        public object SelectedItem => box.SelectedItem;
        public object Value { get => (box.SelectedItem as ValueListItem)?.DataValue; set => box.SelectedItem = list?.FindByDataValue(value); }
        public string Text { get => box.Text; set => box.Text = value; }
        public event EventHandler ToolValueChanged;
        internal override ToolStripItem CreateItem() { if (list != null && box.Items.Count == 0) ValueList = list; Items.Add(box); box.Tag = this; return box; }
    }
    public class ControlContainerTool : ToolBase
    {
        public ControlContainerTool(string key) : base(key) { }
        public string ControlName { get; set; }
        public Control Control { get; set; }
        internal override ToolStripItem CreateItem()
        {
            var c = Control ?? Manager?.FindControl(ControlName);
            if (c == null) return base.CreateItem();
            var h = new ToolStripControlHost(c) { Tag = this }; Items.Add(h); return h;
        }
    }
    public class PopupMenuTool : ToolBase
    {
        private readonly ToolsCollection tools;
        private PopupMenuTool root;
        public PopupMenuTool(string key) : base(key) { tools = new ToolsCollection(null) { Popup = this }; }
        // A toolbar's instance of a menu shares the menu's tools with the manager's tool of its key (joined when the strip is built).
        public ToolsCollection Tools => root?.Tools ?? tools;
        internal void Share(PopupMenuTool r) { foreach (var t in tools) if (!r.tools.Exists(t.Key)) r.tools.Add(t); root = r; }
        // A tool added after the drop-down was built joins it (the data centre grids add their Add/Open entries that way).
        internal void Added(ToolBase t) { foreach (var d in Items.OfType<ToolStripDropDownButton>()) { var tool = Manager?.Tools.Find(t.Key) ?? t; tool.Manager = Manager; d.DropDownItems.Add(tool.CreateItem()); } }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        public PopupMenuSettings Settings { get; } = new PopupMenuSettings();
        internal override ToolStripItem CreateItem()
        {
            var d = new ToolStripDropDownButton(CaptionResolved) { Tag = this };
            foreach (var t in Tools) { var tool = Manager?.Tools.Find(t.Key) ?? t; tool.Manager = Manager; if (t.InstanceProps.IsFirstInGroup && d.DropDownItems.Count > 0) d.DropDownItems.Add(new ToolStripSeparator()); d.DropDownItems.Add(tool.CreateItem()); }
            d.DropDownOpening += (s, e) => Manager?.RaiseBeforeToolDropdown(this);
            Items.Add(d); SyncItem(d); return d;
        }
        public void ShowPopup(Point p)
        {
            var m = new ContextMenuStrip();
            foreach (var t in Tools) { var tool = Manager?.Tools.Find(t.Key) ?? t; tool.Manager = Manager; m.Items.Add(tool.CreateItem()); }
            m.Show(p);
        }
    }
    public class PopupMenuSettings { public bool ShowSideStrip { get; set; } }
    public class PopupControlContainerTool : ToolBase { public PopupControlContainerTool(string key) : base(key) { } public Control PopupControl { get; set; } }
    public class OptionSet { public OptionSet(string key) { Key = key; } public string Key { get; } public bool AllowAllUp { get; set; } = true; }
    public class OptionSetsCollection : List<OptionSet> { public OptionSet this[string key] => this.FirstOrDefault(o => o.Key == key); }

    public class ToolsCollection : IEnumerable<ToolBase>
    {
        private readonly List<ToolBase> list = new List<ToolBase>();
        private readonly UltraToolbarsManager manager;
        internal ToolsCollection(UltraToolbarsManager m) { manager = m; }
        internal ToolBase Find(string key) => list.FirstOrDefault(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase));
        public ToolBase this[string key] => Find(key) ?? throw new ArgumentException("Tool not found: " + key);
        public ToolBase this[int index] => list[index];
        public int Count => list.Count;
        public bool Exists(string key) => Find(key) != null;
        public ToolBase Add(ToolBase t) { if (manager != null) t.Manager = manager; list.Add(t); return t; }
        public void AddRange(ToolBase[] tools) { foreach (var t in tools) Add(t); }
        // Adds an instance of a manager tool (by key) to a toolbar or menu.
        public ToolBase AddTool(string key) { var t = manager?.Tools.Find(key) ?? new ButtonTool(key); list.Add(t); Toolbar?.Added(t); Popup?.Added(t); return t; }
        internal UltraToolbar Toolbar;
        internal PopupMenuTool Popup;
        public void Remove(ToolBase t) { list.Remove(t); foreach (var i in t.Items) i.Owner?.Items.Remove(i); }
        public void Remove(string key) { var t = Find(key); if (t != null) Remove(t); }
        public void Clear() => list.Clear();
        public void Insert(int index, ToolBase t) => list.Insert(index, t);
        public int IndexOf(string key) => list.FindIndex(t => t.Key == key);
        public IEnumerator<ToolBase> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
        public DefaultableBoolean FillEntireRow { get; set; }
        public DefaultableBoolean UseLargeImages { get; set; }
        public GrabHandleStyle GrabHandleStyle { get; set; }
        public int PaddingBottom { get; set; }
        public int PaddingTop { get; set; }
    }
    public class UltraToolbar
    {
        internal ToolStrip Strip;
        public UltraToolbar(string key) { Key = key; NonInheritedTools = new ToolsCollection(null) { Toolbar = this }; }
        internal UltraToolbarsManager Manager;
        // A tool added once the strip is built shows at its end.
        internal void Added(ToolBase t) { if (Strip != null && Manager != null) Strip.Items.Add(Manager.Instance(t).CreateItem()); }
        public string Key { get; }
        public string Text { get; set; }
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public DockedPosition DockedPosition { get; set; }
        public ToolsCollection NonInheritedTools { get; }
        public ToolsCollection Tools => NonInheritedTools;
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        private bool visible = true;
        public bool Visible { get => visible; set { visible = value; if (Strip != null) Strip.Visible = value; } }
        public bool IsMainMenuBar { get; set; }
    }
    public class ToolbarsCollection : List<UltraToolbar>
    {
        public UltraToolbar this[string key] => this.FirstOrDefault(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase));
        public bool Exists(string key) => this[key] != null;
    }

    public class RibbonGroup
    {
        internal ToolStripMenuItem Menu;
        public RibbonGroup(string key) { Key = key; Tools = new ToolsCollection(null); }
        public RibbonGroup(string key, string caption) : this(key) { Caption = caption; }
        public string Key { get; }
        public string Caption { get; set; }
        public ToolsCollection Tools { get; }
        private bool visible = true;
        public bool Visible { get => visible; set { visible = value; if (Menu != null) Menu.Visible = value; } }
        public RibbonGroupSettings Settings { get; } = new RibbonGroupSettings();
        public object Tag { get; set; }
        public RibbonTab Tab { get; internal set; }
    }
    public class RibbonGroupSettings { public Appearance Appearance { get; set; } = new Appearance(); public bool CanCollapse { get; set; } }
    public class RibbonGroupCollection : List<RibbonGroup>
    {
        private readonly RibbonTab tab; internal RibbonGroupCollection(RibbonTab t) { tab = t; }
        public RibbonGroup this[string key] => this.FirstOrDefault(g => g.Key == key);
        public bool Exists(string key) => this[key] != null;
        public new RibbonGroup Add(RibbonGroup g) { g.Tab = tab; base.Add(g); return g; }
        public RibbonGroup Add(string key) => Add(new RibbonGroup(key, key));
        public RibbonGroup Add(string key, string caption) => Add(new RibbonGroup(key, caption));
        public new void AddRange(IEnumerable<RibbonGroup> groups) { foreach (var g in groups) Add(g); }
    }
    public class RibbonTab
    {
        internal ToolStripMenuItem Menu;
        public RibbonTab(string key) { Key = key; Groups = new RibbonGroupCollection(this); }
        public RibbonTab(string key, string caption) : this(key) { Caption = caption; }
        public string Key { get; }
        public string Caption { get; set; }
        public RibbonGroupCollection Groups { get; }
        private bool visible = true;
        public bool Visible { get => visible; set { visible = value; if (Menu != null) Menu.Visible = value; } }
        public object Tag { get; set; }
        public RibbonTabSettings Settings { get; } = new RibbonTabSettings();
    }
    public class RibbonTabSettings { public Appearance TabAppearance { get; set; } = new Appearance(); }
    public class RibbonTabCollection : List<RibbonTab>
    {
        public RibbonTab this[string key] => this.FirstOrDefault(t => t.Key == key);
        public bool Exists(string key) => this[key] != null;
        public RibbonTab Add(string key) { var t = new RibbonTab(key, key); Add(t); return t; }
        public RibbonTab Add(string key, string caption) { var t = new RibbonTab(key, caption); Add(t); return t; }
    }
    public class Ribbon
    {
        public string Caption { get; set; }
        public bool Visible { get; set; }
        public bool IsMinimized { get; set; }
        public RibbonTabCollection Tabs { get; } = new RibbonTabCollection();
        public Image ApplicationMenuButtonImage { get; set; }
    }
    public class ApplicationMenu { public ToolsCollection ToolAreaLeft { get; } = new ToolsCollection(null); public ToolsCollection ToolAreaRight { get; } = new ToolsCollection(null); }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private MenuStrip ribbonStrip;
        public UltraToolbarsManager() { Tools = new ToolsCollection(this); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }
        public ToolsCollection Tools { get; }
        public ToolbarsCollection Toolbars { get; } = new ToolbarsCollection();
        public OptionSetsCollection OptionSets { get; } = new OptionSetsCollection();
        public Ribbon Ribbon { get; } = new Ribbon();
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public Control DockWithinContainer { get; set; }
        public Form MdiParent { get; set; }
        public int DesignerFlags { get; set; }
        public Color ImageTransparentColor { get; set; }
        public bool LockToolbars { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public int ShowFullMenusDelay { get; set; }
        public bool ShowQuickCustomizeButton { get; set; }
        public ToolbarStyle Style { get; set; }
        public ToolTipDisplayStyle ToolTipDisplayStyle { get; set; }
        public bool UseAppStyling { get; set; }
        public string StyleSetName { get; set; }
        public bool Enabled { get; set; } = true;
        public bool IsInitialized { get; private set; }
        public bool Office2007UICompatibility { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        // The editor that text tools edit with; the program replaces it through reflection (textEditor, HookEditorEvents).
        private EditorWithText textEditor;
        private void HookEditorEvents(EditorWithText editor) => textEditor = editor;
        public event ToolClickEventHandler ToolClick;
        public event BeforeToolDropdownEventHandler BeforeToolDropdown;
        public event ToolDropdownEventHandler AfterToolCloseup;
        public event ToolEventHandler ToolValueChanged;
        internal void RaiseToolClick(ToolBase t) => ToolClick?.Invoke(this, new ToolClickEventArgs(t, null));
        internal void RaiseBeforeToolDropdown(ToolBase t) => BeforeToolDropdown?.Invoke(this, new BeforeToolDropdownEventArgs(t));
        internal Control FindControl(string name) => name == null || DockWithinContainer == null ? null : DockWithinContainer.Controls.Find(name, true).FirstOrDefault();
        public void BeginInit() { }
        public void EndInit() { IsInitialized = true; Build(); }
        // Builds WinForms strips for the ribbon and the toolbars inside DockWithinContainer.
        public void Build()
        {
            var host = DockWithinContainer; if (host == null) return;
            if (Ribbon.Visible && Ribbon.Tabs.Count > 0)
            {
                ribbonStrip?.Dispose(); ribbonStrip = new MenuStrip { Dock = DockStyle.Top };
                foreach (var tab in Ribbon.Tabs)
                {
                    tab.Menu = new ToolStripMenuItem(tab.Caption ?? tab.Key) { Visible = tab.Visible };
                    foreach (var g in tab.Groups)
                    {
                        if (tab.Menu.DropDownItems.Count > 0) tab.Menu.DropDownItems.Add(new ToolStripSeparator());
                        foreach (var t in g.Tools) tab.Menu.DropDownItems.Add(Instance(t).CreateItem());
                    }
                    ribbonStrip.Items.Add(tab.Menu);
                }
                Place(host, ribbonStrip, DockedPosition.Top);
            }
            foreach (var tb in Toolbars)
            {
                tb.Strip?.Dispose(); tb.Manager = this;
                tb.Strip = tb.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
                tb.Strip.Dock = tb.DockedPosition == DockedPosition.Bottom ? DockStyle.Bottom : tb.DockedPosition == DockedPosition.Left ? DockStyle.Left : tb.DockedPosition == DockedPosition.Right ? DockStyle.Right : DockStyle.Top;
                foreach (var t in tb.NonInheritedTools)
                {
                    if (t.InstanceProps.IsFirstInGroup && tb.Strip.Items.Count > 0) tb.Strip.Items.Add(new ToolStripSeparator());
                    var root = Instance(t); if (root != t) t.Root = root;
                    tb.Strip.Items.Add(root.CreateItem());
                }
                tb.Strip.Visible = tb.Visible; Place(host, tb.Strip, tb.DockedPosition);
            }
        }
        // A strip goes into the form's dock area for its side (which grows to hold it), else straight into the container.
        private void Place(Control host, ToolStrip strip, DockedPosition side)
        {
            var area = host.Controls.OfType<UltraToolbarsDockArea>().FirstOrDefault(a => a.DockedPosition == side && (a.ToolbarsManager == null || a.ToolbarsManager == this));
            if (area == null) { host.Controls.Add(strip); return; }
            area.Controls.Add(strip); strip.BringToFront();
            var strips = area.Controls.OfType<ToolStrip>().Where(x => x.Visible).ToList();
            if (side == DockedPosition.Top || side == DockedPosition.Bottom) area.Height = strips.Sum(x => x.Height);
            else area.Width = strips.Sum(x => x.Width);
        }
        internal ToolBase Instance(ToolBase t) { var m = Tools.Find(t.Key) ?? t; m.Manager = this; if (t != m && t is PopupMenuTool pi && m is PopupMenuTool pm) pi.Share(pm); if (t != m) m.InstanceProps.IsFirstInGroup = t.InstanceProps.IsFirstInGroup; return m; }
        public void SetContextMenuUltra(Control control, string popupKey)
        {
            if (control == null) return;
            control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right && Tools.Find(popupKey) is PopupMenuTool p) { p.Manager = this; p.ShowPopup(control.PointToScreen(e.Location)); } };
        }
    }

    public class UltraToolbarsDockArea : Panel
    {
        public DockedPosition DockedPosition { get; set; }
        public UltraToolbarsManager ToolbarsManager { get; set; }
        public bool UseAppStyling { get; set; }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, object listToolItem) { Tool = tool; ListToolItem = listToolItem; }
        public ToolBase Tool { get; }
        public object ListToolItem { get; }
    }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);
    public class ToolEventArgs : EventArgs { public ToolEventArgs(ToolBase t) { Tool = t; } public ToolBase Tool { get; } }
    public delegate void ToolEventHandler(object sender, ToolEventArgs e);
    public class BeforeToolDropdownEventArgs : CancelEventArgs { public BeforeToolDropdownEventArgs(ToolBase t) { Tool = t; } public ToolBase Tool { get; } public Control SourceControl { get; set; } }
    public delegate void BeforeToolDropdownEventHandler(object sender, BeforeToolDropdownEventArgs e);
    public class ToolDropdownEventArgs : EventArgs { public ToolBase Tool { get; set; } }
    public delegate void ToolDropdownEventHandler(object sender, ToolDropdownEventArgs e);
    public class BeforeToolbarListDropdownEventArgs : CancelEventArgs { }
    public delegate void BeforeToolbarListDropdownEventHandler(object sender, BeforeToolbarListDropdownEventArgs e);
    public class RibbonTabEventArgs : EventArgs { public RibbonTab Tab { get; set; } }
    public delegate void RibbonTabEventHandler(object sender, RibbonTabEventArgs e);
    public class RibbonCaptionAreaUIElement : UIElement { }
    public class QatQuickCustomizeToolUIElement : UIElement { }
    public abstract class ToolPropsBase { public abstract string Caption { get; set; } }
}
