// Stand-in for the smaller Infragistics Win controls (editors, masked edit, tree, dock manager, labels/panels/group
// boxes, explorer bar, status bar, tool tips, tabs): each is the matching WinForms control with the called members.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors
{
    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(string key) { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
    }
    public class EditorButtonsCollection : List<EditorButton> { public EditorButton this[string key] => this.FirstOrDefault(b => b.Key == key); }
    public class EditorButtonEventArgs : EventArgs
    {
        public EditorButtonEventArgs(EditorButton b, object context) { Button = b; Context = context; }
        public EditorButton Button { get; }
        public object Context { get; }
        public bool Cancel { get; set; }
        public UltraWinGrid.UltraGridCell Cell => Context as UltraWinGrid.UltraGridCell;
    }
    public delegate void EditorButtonEventHandler(object sender, EditorButtonEventArgs e);
    public class ValidationErrorEventArgs : EventArgs { public string ErrorMessage { get; set; } public bool RetainFocus { get; set; } public object LastValidValue { get; set; } }
    public delegate void ValidationErrorEventHandler(object sender, ValidationErrorEventArgs e);

    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public UltraTextEditor() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public EditorButtonsCollection ButtonsRight { get; } = new EditorButtonsCollection();
        public object Value { get => Text; set => Text = Convert.ToString(value); }
        public bool UseAppStyling { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public string NullText { get; set; }
        public bool Nullable { get; set; } = true;
        public EmbeddableEditorBase Editor => new EmbeddableEditorBase { Host = this };
        public void BeginInit() { }
        public void EndInit() { }
        public event EditorButtonEventHandler EditorButtonClick;
        public event EventHandler ValueChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }
    }
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        private ValueList list;
        public UltraComboEditor() { }
        public new Infragistics.Win.DropDownStyle DropDownStyle { get => base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown; set => base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public ValueList ValueList { get => list; set { list = value; base.Items.Clear(); if (value != null) base.Items.AddRange(value.ValueListItems.ToArray()); } }
        public new ValueListItemsCollectionView Items => new ValueListItemsCollectionView(this);
        public object Value
        {
            get => SelectedItem is ValueListItem v ? v.DataValue : SelectedItem ?? (Text == "" ? null : Text);
            set { var m = base.Items.Cast<object>().FirstOrDefault(i => Convert.ToString(i is ValueListItem v ? v.DataValue : i) == Convert.ToString(value)); if (m != null) SelectedItem = m; else if (base.DropDownStyle != ComboBoxStyle.DropDownList) Text = Convert.ToString(value); else SelectedIndex = -1; }
        }
        public bool UseAppStyling { get; set; }
        public string NullText { get; set; }
        public bool ReadOnly { get => !Enabled; set => Enabled = !value; }
        public event ValidationErrorEventHandler ItemNotInList;
        // Text typed into a drop-down that is not one of the items raises ItemNotInList.
        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            if (base.DropDownStyle == ComboBoxStyle.DropDown && Text != "" && FindStringExact(Text) < 0)
            { var a = new ValidationErrorEventArgs { ErrorMessage = Text }; ItemNotInList?.Invoke(this, a); e.Cancel = a.RetainFocus; }
        }
        public void BeginInit() { }
        public void EndInit() { }
        public event EventHandler ValueChanged;
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); ValueChanged?.Invoke(this, e); }
        public class ValueListItemsCollectionView : IEnumerable<ValueListItem>
        {
            private readonly UltraComboEditor c; internal ValueListItemsCollectionView(UltraComboEditor o) { c = o; }
            public ValueListItem Add(object dataValue) => Add(dataValue, Convert.ToString(dataValue));
            public ValueListItem Add(object dataValue, string text) { var i = new ValueListItem(dataValue, text); c.base_Items.Add(i); return i; }
            public void Clear() => c.base_Items.Clear();
            public int Count => c.base_Items.Count;
            public ValueListItem this[int i] => c.base_Items[i] as ValueListItem;
            public IEnumerator<ValueListItem> GetEnumerator() => c.base_Items.OfType<ValueListItem>().GetEnumerator();
            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }
        internal ObjectCollection base_Items => base.Items;
    }
    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        public event CancelEventHandler BeforeCheckStateChanged;
        protected override void OnClick(EventArgs e) { var c = new CancelEventArgs(); BeforeCheckStateChanged?.Invoke(this, c); if (!c.Cancel) base.OnClick(e); }
        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class UltraOptionSet : Panel { public ValueListItemsCollection Items { get; } = new ValueListItemsCollection(); public object Value { get; set; } public int CheckedIndex { get; set; } }
    public class UltraNumericEditor : NumericUpDown { public new object Value { get => base.Value; set => base.Value = Convert.ToDecimal(value); } }
    public class UltraDateTimeEditor : DateTimePicker { public new object Value { get => base.Value; set { if (value != null && value != DBNull.Value) base.Value = Convert.ToDateTime(value); } } }
    public class UltraCurrencyEditor : NumericUpDown { }
    public class UltraPictureBox : PictureBox { }
}

namespace Infragistics.Win.UltraWinMaskedEdit
{
    public enum EditAsType { UseSpecifiedMask, Integer, Double, Currency, Date, Time, DateTime, String }
    public class UltraMaskedEdit : MaskedTextBox
    {
        public EditAsType EditAs { get; set; }
        public string InputMask { get => Mask; set => Mask = ConvertMask(value); }
        // Infragistics masks use {date}/{time} tokens and 'n'/'#' digits; map them onto MaskedTextBox's syntax.
        private static string ConvertMask(string m) => m == null ? "" : m.Replace("{time}", "00:00").Replace("{date}", "00/00/0000").Replace("{LOC}", "").Replace('n', '9').Replace('#', '0');
        public string NullText { get; set; }
        public SpinButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public Infragistics.Shared.DateTimeIncrement SpinIncrement { get; set; }
        public object Value { get => Text; set => Text = Convert.ToString(value); }
        public Appearance Appearance { get; set; } = new Appearance();
    }
}

namespace Infragistics.Win.UltraWinTree
{
    public enum AllowCellEdit { Default, Disallowed, ReadOnly, Full, WhenSelected, Disallow = Disallowed }
    public enum CellClickAction { Default, ActivateCell, EditCell, SelectNodeOnly }
    public enum LayoutSizing { Default, None, Horizontal, Vertical, Both }
    public enum NodeLayoutLabelPosition { Default, None, Left, Top, Right, Bottom, LabelOnly }
    public enum NodeStyle { Default, Standard, CheckBox, CheckBoxTriState, OptionButton, Synchronized }
    public enum ViewStyle { Default, Standard, FreeForm, OutlookExpress, Grid }
    public class Override
    {
        public CellClickAction CellClickAction { get; set; }
        public Appearance NodeAppearance { get; set; } = new Appearance();
        public NodeStyle NodeStyle { get; set; }
        public DefaultableBoolean UseEditor { get; set; }
        public int ItemHeight { get; set; }
        public UltraTreeColumnSet ColumnSet { get; set; }
    }
    public class ColumnLayoutInfo
    {
        public LayoutSizing AllowCellSizing { get; set; }
        public LayoutSizing AllowLabelSizing { get; set; }
        public Size MinimumCellSize { get; set; }
        public Size MinimumLabelSize { get; set; }
        public Size PreferredCellSize { get; set; }
        public Size PreferredLabelSize { get; set; }
        public int SpanX { get; set; }
        public int SpanY { get; set; }
    }
    public class UltraTreeNodeColumn
    {
        public UltraTreeNodeColumn() { }
        public UltraTreeNodeColumn(string key) { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public int Index { get; internal set; }
        public Type DataType { get; set; } = typeof(string);
        public string Format { get; set; }
        public bool Visible { get; set; } = true;
        public AllowCellEdit AllowCellEdit { get; set; }
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public ColumnLayoutInfo LayoutInfo { get; } = new ColumnLayoutInfo();
        public object ValueList { get; set; }
        public object Tag { get; set; }
    }
    public class UltraTreeNodeColumnsCollection : List<UltraTreeNodeColumn>
    {
        public UltraTreeNodeColumn this[string key] => this.FirstOrDefault(c => c.Key == key);
        public UltraTreeNodeColumn Add(string key) { var c = new UltraTreeNodeColumn(key) { Text = key }; Add(c); return c; }
        public bool Exists(string key) => this[key] != null;
    }
    public class UltraTreeColumnSet
    {
        public UltraTreeColumnSet() { }
        public UltraTreeColumnSet(string key) { Key = key; }
        public string Key { get; set; }
        public UltraTreeNodeColumnsCollection Columns { get; } = new UltraTreeNodeColumnsCollection();
        public NodeLayoutLabelPosition LabelPosition { get; set; }
    }
    public class ColumnSetsCollection : List<UltraTreeColumnSet>
    {
        public UltraTreeColumnSet this[string key] => this.FirstOrDefault(c => c.Key == key);
        public UltraTreeColumnSet Add(string key) { var c = new UltraTreeColumnSet(key); Add(c); return c; }
    }
    public class UltraTreeNodeCell
    {
        internal UltraTreeNodeCell(UltraTreeNode n, UltraTreeNodeColumn c) { Node = n; Column = c; }
        public UltraTreeNode Node { get; }
        public UltraTreeNodeColumn Column { get; }
        public object Value { get; set; }
        public string Text => Value is IFormattable f && Column.Format != null ? f.ToString(Column.Format, null) : Convert.ToString(Value);
        public AllowCellEdit AllowEdit { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool BeginEdit() { Node.BeginEdit(); return true; }
    }
    public class UltraTreeNodeCellsCollection : IEnumerable<UltraTreeNodeCell>
    {
        private readonly UltraTreeNode node; private readonly Dictionary<string, UltraTreeNodeCell> map = new Dictionary<string, UltraTreeNodeCell>();
        internal UltraTreeNodeCellsCollection(UltraTreeNode n) { node = n; }
        private IEnumerable<UltraTreeNodeColumn> Cols => node.ColumnSet?.Columns ?? (IEnumerable<UltraTreeNodeColumn>)new UltraTreeNodeColumn[0];
        public UltraTreeNodeCell this[string key] { get { if (!map.TryGetValue(key, out var c)) map[key] = c = new UltraTreeNodeCell(node, Cols.FirstOrDefault(x => x.Key == key) ?? new UltraTreeNodeColumn(key)); return c; } }
        public UltraTreeNodeCell this[int i] => this[Cols.ElementAt(i).Key];
        public UltraTreeNodeCell this[UltraTreeNodeColumn col] => this[col.Key];
        public int Count => Cols.Count();
        public IEnumerator<UltraTreeNodeCell> GetEnumerator() => Cols.Select(c => this[c.Key]).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class UltraTreeNode : TreeNode
    {
        public UltraTreeNode() { Cells = new UltraTreeNodeCellsCollection(this); }
        public UltraTreeNode(string key) : this() { Name = key; }
        public UltraTreeNode(string key, string text) : this(key) { Text = text; }
        public string Key { get => Name; set => Name = value; }
        public UltraTreeNodeCellsCollection Cells { get; }
        public Override Override { get; } = new Override();
        public new UltraTreeNodesCollection Nodes => new UltraTreeNodesCollection(base.Nodes);
        public new UltraTreeNode Parent => base.Parent as UltraTreeNode;
        public UltraTreeColumnSet ColumnSet => Override.ColumnSet ?? (TreeView is UltraTree t ? t.NodeLevelOverrides[Level].ColumnSet ?? t.ColumnSettings.RootColumnSet : null);
        public object DataKey { get; set; }
        public bool Selected { get => TreeView?.SelectedNode == this; set { if (value && TreeView != null) TreeView.SelectedNode = this; } }
        public bool Visible { get; set; } = true;
        public bool Expanded { get => IsExpanded; set { if (value) Expand(); else Collapse(); } }
    }
    public enum NodePosition { First, Last, Next, Previous }
    public class UltraTreeNodesCollection : IEnumerable<UltraTreeNode>
    {
        private readonly TreeNodeCollection nodes; internal UltraTreeNodesCollection(TreeNodeCollection n) { nodes = n; }
        public int Count => nodes.Count;
        public UltraTreeNode this[int i] => (UltraTreeNode)nodes[i];
        public UltraTreeNode this[string key] => nodes[key] as UltraTreeNode;
        public UltraTreeNode Add(string key, string text) { var n = new UltraTreeNode(key, text); nodes.Add(n); return n; }
        public UltraTreeNode Add(string text) => Add(null, text);
        public UltraTreeNode Add() => Add(null, "");
        public void Add(UltraTreeNode n) => nodes.Add(n);
        public void AddRange(UltraTreeNode[] n) => nodes.AddRange(n);
        public void Insert(int i, UltraTreeNode n) => nodes.Insert(i, n);
        public void Remove(UltraTreeNode n) => nodes.Remove(n);
        public void Clear() => nodes.Clear();
        public bool Exists(string key) => nodes.ContainsKey(key);
        public IEnumerator<UltraTreeNode> GetEnumerator() => nodes.Cast<UltraTreeNode>().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class ColumnSettings
    {
        public ColumnSetsCollection ColumnSets { get; } = new ColumnSetsCollection();
        public UltraTreeColumnSet RootColumnSet { get; set; }
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public LayoutSizing AllowCellSizing { get; set; }
    }
    public class SelectedNodesCollection : List<UltraTreeNode> { }
    public class UltraTree : TreeView, ISupportInitialize
    {
        public UltraTree() { }
        public new UltraTreeNodesCollection Nodes => new UltraTreeNodesCollection(base.Nodes);
        public ColumnSettings ColumnSettings { get; } = new ColumnSettings();
        public Override Override { get; set; } = new Override();
        public NodeLevelOverridesCollection NodeLevelOverrides { get; } = new NodeLevelOverridesCollection();
        public UltraTreeNodeCell ActiveCell { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public UltraTreeNode ActiveNode { get => SelectedNode as UltraTreeNode; set => SelectedNode = value; }
        public bool UseAppStyling { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public List<TreeKeyActionMapping> KeyActionMappings { get; } = new List<TreeKeyActionMapping>();
        public void BeginInit() { }
        public void EndInit() { }
        public void PerformAction(UltraTreeAction a)
        {
            var n = SelectedNode; if (n == null) return;
            if (a == UltraTreeAction.ExpandNode) n.Expand(); else if (a == UltraTreeAction.CollapseNode) n.Collapse(); else if (a == UltraTreeAction.ToggleNodeExpansion) n.Toggle();
            else if (a == UltraTreeAction.EnterEditMode) n.BeginEdit(); else if (a == UltraTreeAction.ExitEditMode) n.EndEdit(false);
        }
        public event NodeEventHandler AfterActivate;
        public event EventHandler AfterCellActivate;
        public event AfterSortChangeEventHandler AfterSortChange;
        protected override void OnAfterSelect(TreeViewEventArgs e) { base.OnAfterSelect(e); AfterActivate?.Invoke(this, new NodeEventArgs(e.Node as UltraTreeNode)); }
    }
    public enum UltraTreeAction { None, ExitEditMode, EnterEditMode, ToggleNodeSelection, ToggleNodeExpansion, ToggleNodeActivation, ExpandNode, CollapseNode }
    public class TreeKeyActionMapping { public TreeKeyActionMapping(Keys k, UltraTreeAction a, UltraTreeState d, UltraTreeState r, SpecialKeys sk, UltraTreeState s) { } }
    [Flags] public enum UltraTreeState { None = 0, InEdit = 1, CellInEdit = 2, SelectedCell = 4, HasChildren = 8, Expanded = 16 }
    public class NodeLevelOverridesCollection
    {
        private readonly List<Override> list = new List<Override>();
        public Override this[int level] { get { while (list.Count <= level) list.Add(new Override()); return list[level]; } }
        public int Add(Override o) { list.Add(o); return list.Count - 1; }
        public int Count => list.Count;
    }
    [Flags] public enum SpecialKeys { None = 0, Shift = 1, Ctrl = 2, Alt = 4, All = 7 }
    public class NodeEventArgs : EventArgs { public NodeEventArgs(UltraTreeNode n) { TreeNode = n; } public UltraTreeNode TreeNode { get; } }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);
    public class AfterSortChangeEventArgs : EventArgs { public UltraTreeColumnSet ColumnSet { get; set; } public UltraTreeNodeColumn Column { get; set; } }
    public delegate void AfterSortChangeEventHandler(object sender, AfterSortChangeEventArgs e);
    public class CellValueChangedEventArgs : EventArgs { public UltraTreeNodeCell Cell { get; set; } public object NewValue { get; set; } }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public class BeforeCellExitEditModeEventArgs : CancelEventArgs { public UltraTreeNodeCell Cell { get; set; } }
    public delegate void BeforeCellExitEditModeEventHandler(object sender, BeforeCellExitEditModeEventArgs e);
    public static class TextSearchUtils { public static bool Matches(string text, string search) => text != null && search != null && text.IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0; }
}

namespace Infragistics.Win.UltraWinDock
{
    public enum ChildPaneStyle { Default, HorizontalSplit, VerticalSplit, TabGroup, SlidingGroup, VerticalTabGroup }
    public enum DockedLocation { Floating, DockedLeft, DockedRight, DockedTop, DockedBottom }
    public enum PaneDoubleClickAction { None, ToggleDockState, FloatCollapse, Float }
    public enum CaptionStyle { Default, Standard, VS2005, Office2007 }
    public enum WindowStyle { Default, Standard, VisualStudio2005, MultipleDocumentWindows }
    public enum UnpinnedTabHoverAction { Default, None, OpenFlyout }
    public class DockablePaneBase
    {
        public string Key { get; set; }
        public string Text { get; set; }
        public bool Closed { get; set; }
        public bool Pinned { get; set; } = true;
        public Size Size { get; set; }
        public DockAreaPane DockAreaPane { get; internal set; }
        public DockablePaneSettings Settings { get; } = new DockablePaneSettings();
        public void Close() { Closed = true; }
        public void Show() { Closed = false; }
        public void Activate() { Closed = false; if (this is DockableControlPane c && c.Control?.Parent is TabPage page && page.Parent is TabControl tabs) tabs.SelectedTab = page; }   // brings its tab to the front
        public void Unpin() { Pinned = false; }
        public void Pin() { Pinned = true; }
    }
    public class DockablePaneSettings { public object DoubleClickAction { get; set; } public object TabSizing { get; set; } public DefaultableBoolean AllowDragging { get; set; } public DefaultableBoolean AllowClose { get; set; } public DefaultableBoolean AllowPin { get; set; } public DefaultableBoolean AllowFloating { get; set; } public Appearance CaptionAppearance { get; set; } = new Appearance(); }
    public class DockableControlPane : DockablePaneBase
    {
        public DockableControlPane() { }
        public DockableControlPane(string key, string text, Control control) { Key = key; Text = text; Control = control; }
        public DockableControlPane(Guid id, Guid parentId, int index, Guid floatingId, int floatingIndex, string text) { Key = id.ToString(); Text = text; }
        public Control Control { get; set; }
        public UltraDockManager Manager { get; set; }
        public Size FlyoutSize { get; set; }
    }
    public class DockablePanesCollection : List<DockablePaneBase>
    {
        public DockablePaneBase this[string key] => this.FirstOrDefault(p => p.Key == key);
        public void AddRange(DockablePaneBase[] panes) => base.AddRange(panes);
    }
    public class DockableGroupPane : DockablePaneBase
    {
        public DockableGroupPane() { }
        public DockableGroupPane(Guid id, Guid parentId, int index, Guid floatingId, int floatingIndex) { Key = id.ToString(); }
        public ChildPaneStyle ChildPaneStyle { get; set; }
        public DockablePaneSettings DefaultPaneSettings { get; } = new DockablePaneSettings();
        public DockablePaneSettings GroupSettings { get; } = new DockablePaneSettings();
        public DockablePanesCollection Panes { get; } = new DockablePanesCollection();
    }
    public class DockAreaPane : DockableGroupPane
    {
        public DockAreaPane() { }
        public DockAreaPane(DockedLocation location) { DockedLocation = location; }
        public DockAreaPane(DockedLocation location, Guid id) { DockedLocation = location; Key = id.ToString(); }
        public DockedLocation DockedLocation { get; set; }
    }
    public class DockAreasCollection : List<DockAreaPane> { public void AddRange(DockAreaPane[] a) => base.AddRange(a); }
    public class UltraDockManager : Component, ISupportInitialize
    {
        public UltraDockManager() { }
        public UltraDockManager(IContainer c) { c?.Add(this); }
        public DockAreasCollection DockAreas { get; } = new DockAreasCollection();
        public IEnumerable<DockableControlPane> ControlPanes => DockAreas.SelectMany(Flatten).OfType<DockableControlPane>();
        private static IEnumerable<DockablePaneBase> Flatten(DockablePaneBase p) => p is DockableGroupPane g ? new[] { p }.Concat(g.Panes.SelectMany(Flatten)) : new[] { p };
        public ContainerControl HostControl { get; set; }
        public bool CompressUnpinnedTabs { get; set; }
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowDisabledButtons { get; set; }
        public bool UseAppStyling { get; set; }
        public WindowStyle WindowStyle { get; set; }
        public bool AnimationEnabled { get; set; }
        public AnimationSpeed AnimationSpeed { get; set; }
        public int AutoHideDelay { get; set; }
        public CaptionStyle CaptionStyle { get; set; }
        public object CaptionButtonStyle { get; set; }
        public DockAreaLayoutStyle LayoutStyle { get; set; }
        public SaveSettingsFormat SaveSettingsFormat { get; set; }
        public UnpinnedTabHoverAction UnpinnedTabHoverAction { get; set; }
        public DockableControlPane FlyoutPane { get; private set; }
        public void FlyIn() => FlyIn(false);
        public void FlyIn(bool animate) => FlyoutPane = null;
        public void BeginUpdate() { }
        // Lays the areas' control panes out on the host: an area without a size fills, the others dock at their side
        // (several panes of an area share a tab control).
        public void EndUpdate()
        {
            foreach (var p in ControlPanes) p.Manager = this;   // a pane's manager is the one that holds it
            if (HostControl == null) return;
            foreach (var area in DockAreas.Where(a => placed.Add(a)))
            {
                var panes = Flatten(area).OfType<DockableControlPane>().Where(p => p.Control != null).ToList();
                Control box = panes.Count == 1 ? panes[0].Control : new TabControl();
                if (box is TabControl tabs && panes.Count != 1)
                    foreach (var p in panes) { var page = new TabPage(p.Text); p.Control.Dock = DockStyle.Fill; page.Controls.Add(p.Control); tabs.TabPages.Add(page); }
                HostControl.Controls.Add(box);
                if (area.Size.IsEmpty) { box.Dock = DockStyle.Fill; box.BringToFront(); continue; }
                box.Dock = area.DockedLocation == DockedLocation.DockedLeft ? DockStyle.Left : area.DockedLocation == DockedLocation.DockedRight ? DockStyle.Right : area.DockedLocation == DockedLocation.DockedTop ? DockStyle.Top : DockStyle.Bottom;
                if (box.Dock == DockStyle.Left || box.Dock == DockStyle.Right) box.Width = area.Size.Width; else box.Height = area.Size.Height;
                box.SendToBack();
            }
        }
        private readonly HashSet<DockAreaPane> placed = new HashSet<DockAreaPane>();
        public void BeginInit() { }
        public void EndInit() { foreach (var p in ControlPanes) if (p.Control != null) p.Control.Visible = !p.Closed; }
        public void ResumeLayout() { }
        public void SuspendLayout() { }
        public event BeforeDockChangeEventHandler BeforeDockChange;
        public event CancelablePaneEventHandler BeforeToggleDockState;
        public event CancelableControlPaneEventHandler BeforeShowFlyout;
    }
    public class UnpinnedTabArea : Panel { public UltraDockManager Owner { get; set; } }
    public class AutoHideControl : Panel { public UltraDockManager Owner { get; set; } }
    public class DockableWindow : Panel { public UltraDockManager Owner { get; set; } }
    public class WindowDockingArea : Panel { public UltraDockManager Owner { get; set; } }
    public class CancelablePaneEventArgs : CancelEventArgs { public DockablePaneBase Pane { get; set; } public PaneButton Button { get; set; } }
    public delegate void CancelablePaneEventHandler(object sender, CancelablePaneEventArgs e);
    public class PaneEventArgs : EventArgs { public DockablePaneBase Pane { get; set; } public PaneButton Button { get; set; } }
    public delegate void PaneEventHandler(object sender, PaneEventArgs e);
    public class CancelableControlPaneEventArgs : CancelEventArgs { public DockableControlPane Pane { get; set; } }
    public delegate void CancelableControlPaneEventHandler(object sender, CancelableControlPaneEventArgs e);
    public class BeforeDockChangeEventArgs : CancelEventArgs { public DockablePaneBase Pane { get; set; } public DockableGroupPane Parent { get; set; } }
    public delegate void BeforeDockChangeEventHandler(object sender, BeforeDockChangeEventArgs e);
    public enum PaneButton { Close, Pin, Maximize, Menu }
    public enum DockAreaLayoutStyle { Default, FillContainer, FixedSize, RowLayout }
    public enum AnimationSpeed { Default, StandardSpeed, SlowSpeed, FastSpeed, Normal = StandardSpeed }
}

namespace Infragistics.Win.Misc
{
    public enum GroupBoxCaptionAlignment { Default, Near, Center, Far }
    public enum GroupBoxHeaderPosition { Default, TopInsideBorder, TopOnBorder, TopOutsideBorder }
    public class UltraLabel : Label { public UIElementBorderStyle BorderStyleOuter { get; set; } public Appearance Appearance { get; set; } = new Appearance(); public new Size Padding { get; set; } public bool UseAppStyling { get; set; } }
    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public GroupBoxCaptionAlignment CaptionAlignment { get; set; }
        public GroupBoxHeaderPosition HeaderPosition { get; set; }
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class UltraPanel : Panel
    {
        public UltraPanel() { Controls.Add(ClientArea); }
        public Panel ClientArea { get; } = new Panel { Dock = DockStyle.Fill };
        public Appearance Appearance { get; set; } = new Appearance();
    }
    public class UltraButton : Button { public Appearance Appearance { get; set; } = new Appearance(); }
}

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum GroupStyle { Default, LargeImages, SmallImages, ListViewSmall, ListViewLarge, ControlContainer }
    public enum UltraExplorerBarStyle { Default, ExplorerBar, Listbar, OutlookNavigationPane, Office2007, Office2010 }
    public enum UltraExplorerBarViewStyle { Default, Standard, XP, Office2003, Office2007, OutlookNavigationPaneEx }
    public class GroupSettings { public AppearancesSmallGroup AppearancesSmall { get; } = new AppearancesSmallGroup(); public GroupStyle Style { get; set; } }
    public class AppearancesSmallGroup { public Appearance HeaderAppearance { get; set; } = new Appearance(); public Appearance Appearance { get; set; } = new Appearance(); public Appearance NavigationPaneHeaderAppearance { get; set; } = new Appearance(); }
    public class UltraExplorerBarGroup
    {
        public UltraExplorerBarGroup() { }
        public UltraExplorerBarGroup(string key) { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public bool Expanded { get; set; }
        public bool Selected { get; set; }
        public bool Visible { get; set; } = true;
        public Control Container { get; set; }
        public GroupSettings Settings { get; } = new GroupSettings();
        public Appearance ResolveHeaderAppearance() => Settings.AppearancesSmall.HeaderAppearance;
        public void ResolveHeaderAppearance(ref AppearanceData a, ref AppearancePropFlags flags) { }
    }
    public class GroupsCollection : List<UltraExplorerBarGroup>
    {
        public UltraExplorerBarGroup this[string key] => this.FirstOrDefault(g => g.Key == key);
        public new void AddRange(IEnumerable<UltraExplorerBarGroup> g) => base.AddRange(g);
        public bool Exists(string key) => this[key] != null;
    }
    // Groups are stacked with a header button each; clicking a header shows that group's container.
    public class UltraExplorerBar : Panel, ISupportInitialize
    {
        public GroupsCollection Groups { get; } = new GroupsCollection();
        public UltraExplorerBarStyle Style { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }
        public GroupSettings GroupSettings { get; } = new GroupSettings();
        public UltraExplorerBarGroup SelectedGroup { get; set; }
        public NavigationPaneExpansionMode NavigationPaneExpansionMode { get; set; }
        public int NavigationMaxGroupHeaders { get; set; }
        public Color ImageTransparentColor { get; set; }
        public Size ImageSizeLarge { get; set; }
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit()
        {
            foreach (var g in Groups)
            {
                var b = new Button { Text = g.Text, Dock = DockStyle.Top, Tag = g };
                b.Click += (s, e) => { var grp = (UltraExplorerBarGroup)((Button)s).Tag; SelectedGroup = grp; foreach (var x in Groups) if (x.Container != null) x.Container.Visible = x == grp; SelectedGroupChanged?.Invoke(this, new GroupEventArgs(grp)); };
                Controls.Add(b);
                if (g.Container != null) { g.Container.Dock = DockStyle.Fill; Controls.Add(g.Container); g.Container.BringToFront(); }
            }
        }
        public event GroupEventHandler SelectedGroupChanged;
        public event CancelableGroupEventHandler SelectedGroupChanging;
        public event NavigationPaneExpandingEventHandler NavigationPaneExpanding;
        public event NavigationPaneCollapsingEventHandler NavigationPaneCollapsing;
    }
    public enum NavigationPaneExpandedState { Expanded, Collapsed, Minimized }
    public enum NavigationPaneExpansionMode { OnButtonClick, OnSizeChanged, OnButtonClickOrSizing }
    public class UltraExplorerBarContainerControl : Panel { }
    public class GroupEventArgs : EventArgs { public GroupEventArgs(UltraExplorerBarGroup g) { Group = g; } public UltraExplorerBarGroup Group { get; } }
    public delegate void GroupEventHandler(object sender, GroupEventArgs e);
    public class CancelableGroupEventArgs : CancelEventArgs { public CancelableGroupEventArgs(UltraExplorerBarGroup g) { Group = g; } public UltraExplorerBarGroup Group { get; } }
    public delegate void CancelableGroupEventHandler(object sender, CancelableGroupEventArgs e);
    public class NavigationPaneExpandedStateChangingEventArgsBase : CancelEventArgs { public int PreferredWidth { get; set; } }
    public class NavigationPaneExpandingEventArgs : NavigationPaneExpandedStateChangingEventArgsBase { }
    public delegate void NavigationPaneExpandingEventHandler(object sender, NavigationPaneExpandingEventArgs e);
    public class NavigationPaneCollapsingEventArgs : NavigationPaneExpandedStateChangingEventArgsBase { }
    public delegate void NavigationPaneCollapsingEventHandler(object sender, NavigationPaneCollapsingEventArgs e);
}

namespace Infragistics.Win.UltraWinStatusBar
{
    public class UltraStatusPanel { internal ToolStripStatusLabel Label = new ToolStripStatusLabel(); public string Key { get; set; } public string Text { get => Label.Text; set => Label.Text = value; } public int Width { get => Label.Width; set => Label.Width = value; } }
    public class UltraStatusPanelsCollection : List<UltraStatusPanel>
    {
        private readonly UltraStatusBar bar; internal UltraStatusPanelsCollection(UltraStatusBar b) { bar = b; }
        public UltraStatusPanel this[string key] => this.FirstOrDefault(p => p.Key == key);
        public UltraStatusPanel Add(string key) { var p = new UltraStatusPanel { Key = key }; Add(p); bar.Items.Add(p.Label); return p; }
        public new void AddRange(IEnumerable<UltraStatusPanel> panels) { foreach (var p in panels) { Add(p); bar.Items.Add(p.Label); } }
    }
    public class UltraStatusBar : StatusStrip { public UltraStatusBar() { Panels = new UltraStatusPanelsCollection(this); } public UltraStatusPanelsCollection Panels { get; } }
}

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string text, ToolTipImage image, string title, DefaultableBoolean enabled) { ToolTipText = text; ToolTipTitle = title; }
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }
    public enum ToolTipImage { Default, None, Info, Warning, Error, Custom }
    public class UltraToolTipManager : Component, IExtenderProvider
    {
        private readonly ToolTip tip = new ToolTip();
        private readonly Dictionary<Control, UltraToolTipInfo> infos = new Dictionary<Control, UltraToolTipInfo>();
        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer c) { c?.Add(this); }
        public bool CanExtend(object o) => o is Control;
        public int InitialDelay { get => tip.InitialDelay; set => tip.InitialDelay = value; }
        public int AutoPopDelay { get => tip.AutoPopDelay; set => tip.AutoPopDelay = value; }
        public UltraToolTipInfo GetUltraToolTip(Control c) { if (!infos.TryGetValue(c, out var i)) infos[c] = i = new UltraToolTipInfo(); return i; }
        public void SetUltraToolTip(Control c, UltraToolTipInfo i) { infos[c] = i; tip.SetToolTip(c, i?.ToolTipText); tip.ToolTipTitle = i?.ToolTipTitle ?? ""; }
        public void ShowToolTip(Control c) => tip.Show(GetUltraToolTip(c).ToolTipText, c);
        public void HideToolTip() { }
    }
}

namespace Infragistics.Win.UltraWinTabs
{
    public enum TabSizing { Default, AutoSize, Fixed, Justified, SizeToFit, Compressed, TabsPerRow }
    public enum TabStyle { Default, Flat, Office2007 }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public class UltraTab { public string Key { get; set; } public string Text { get; set; } public bool Visible { get; set; } = true; public UltraTabPageControl TabPage { get; set; } }
    public class UltraTabPageControl : Panel { public UltraTab Tab { get; set; } }
    public class UltraTabSharedControlsPage : Panel { }
    public class UltraTabControl : TabControl { public Infragistics.Win.UltraWinTabs.TabSizing TabSizing { get; set; } }
}
