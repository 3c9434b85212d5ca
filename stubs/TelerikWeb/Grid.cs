// Stand-in for Telerik UI for ASP.NET AJAX RadGrid (Telerik.Web.UI): a grid built from ASP.NET's own Table, TextBox and
// LinkButton controls. It binds DataSource (or raises NeedDataSource), filters, sorts and pages the rows, renders its
// columns, templates and command item, raises ItemCreated/ItemDataBound/ItemCommand and the insert/update/delete
// commands, and exports to Excel (HTML table) or PDF. Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    public enum GridItemType { Item, AlternatingItem, Header, Footer, CommandItem, FilteringItem, Pager, EditItem, NoRecordsItem }
    public enum GridPagerPosition { Bottom, Top, TopAndBottom }
    public enum GridPagerMode { NextPrev, NumericPages, NextPrevAndNumeric, Advanced, NextPrevNumericAndAdvanced, Slider }
    public enum GridButtonColumnType { LinkButton, PushButton, ImageButton }
    public enum GridCommandItemDisplay { None, Top, Bottom, TopAndBottom }
    public enum GridTableLayout { Auto, Fixed }
    public enum GridGroupLoadMode { Server, Client }
    public enum GridEditMode { EditForms, InPlace, PopUp, Batch }
    public enum GridRebindReason { InitialLoad, PostBackEvent, ExplicitRebind, PostbackViewStateNotPersisted, DetailTableBinding }

    public class GridTableItemStyle : TableItemStyle { }
    public class GridHeaderItemStyle : GridTableItemStyle { }

    public class GridPagerStyle
    {
        public bool AlwaysVisible { get; set; }
        public int PageButtonCount { get; set; } = 10;
        public GridPagerMode Mode { get; set; }
        public GridPagerPosition Position { get; set; }
    }
    public class GridGroupingSettings { public bool CaseSensitive { get; set; } = true; }
    public class GridFilterMenu { public bool EnableImageSprites { get; set; } }
    public class GridClientEvents { public string OnRowDblClick { get; set; } public string OnRowSelected { get; set; } }
    public class GridSelecting { public bool AllowRowSelect { get; set; } }
    public class GridResizing { public bool AllowColumnResize { get; set; } public bool AllowResizeToFit { get; set; } public bool ResizeGridOnColumnResize { get; set; } }
    public class GridScrolling { public bool AllowScroll { get; set; } public bool UseStaticHeaders { get; set; } }
    public class GridClientSettings
    {
        public bool AllowColumnsReorder { get; set; }
        public bool AllowDragToGroup { get; set; }
        public bool AllowGroupExpandCollapse { get; set; }
        public bool EnablePostBackOnRowClick { get; set; }
        public GridClientEvents ClientEvents { get; } = new GridClientEvents();
        public GridResizing Resizing { get; } = new GridResizing();
        public GridScrolling Scrolling { get; } = new GridScrolling();
        public GridSelecting Selecting { get; } = new GridSelecting();
    }
    public class GridPdfSettings { public Unit PageHeight { get; set; } public Unit PageWidth { get; set; } }
    public class GridExportSettings
    {
        public bool ExportOnlyData { get; set; }
        public bool HideStructureColumns { get; set; }
        public bool IgnorePaging { get; set; }
        public bool OpenInNewWindow { get; set; }
        public string FileName { get; set; } = "RadGridExport";
        public GridPdfSettings Pdf { get; } = new GridPdfSettings();
    }
    public class GridEditFormSettings { public GridEditCommandColumn EditColumn { get; } = new GridEditCommandColumn(); }
    public class GridCommandItemSettings
    {
        public string ExportToPdfText { get; set; } = "Export to PDF";
    }

    // ---- columns ----
    public abstract class GridColumn
    {
        string uniqueName;
        public GridTableView Owner { get; internal set; }
        public string HeaderText { get; set; }
        public string UniqueName { get { return uniqueName ?? DataField ?? HeaderText; } set { uniqueName = value; } }
        public virtual string DataField { get; set; }
        public string SortExpression { get; set; }
        public string DataFormatString { get; set; }
        [TypeConverter(typeof(TypeNameConverter))] public Type DataType { get; set; }
        public string FilterControlAltText { get; set; }
        public string CurrentFilterValue { get; set; }
        public string GroupByExpression { get; set; }
        public bool AllowFiltering { get; set; } = true;
        public bool AllowSorting { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool HtmlEncode { get; set; }
        public bool Visible { get; set; } = true;
        public bool Display { get; set; } = true;
        public bool Reorderable { get; set; } = true;
        public bool Resizable { get; set; } = true;
        public bool ShowSortIcon { get; set; } = true;
        public GridHeaderItemStyle HeaderStyle { get; } = new GridHeaderItemStyle();
        public GridTableItemStyle ItemStyle { get; } = new GridTableItemStyle();
        public GridTableItemStyle FooterStyle { get; } = new GridTableItemStyle();
        internal virtual bool IsStructure { get { return false; } }
        internal virtual bool CanFilter { get { return AllowFiltering && !string.IsNullOrEmpty(DataField); } }

        // Fills one data cell of an item.
        public virtual void InitializeCell(TableCell cell, GridDataItem item) { }
        internal string FormatValue(object value)
        {
            if (value == null || value == DBNull.Value) return "";
            return string.IsNullOrEmpty(DataFormatString) ? Convert.ToString(value) : string.Format(DataFormatString, value);
        }
    }

    public class GridBoundColumn : GridColumn
    {
        protected virtual TextBox CreateEditor() { return new TextBox(); }
        public override void InitializeCell(TableCell cell, GridDataItem item)
        {
            object value = item.DataItem == null ? null : DataBinder.Eval(item.DataItem, DataField);
            if (item.Edit && !ReadOnly)
            {
                var box = CreateEditor();
                box.ID = "TB_" + UniqueName; box.Text = value == null || value == DBNull.Value ? "" : Convert.ToString(value);
                cell.Controls.Add(box);
            }
            else
            {
                string s = FormatValue(value);
                cell.Text = s == "" ? "&nbsp;" : HtmlEncode ? HttpUtility.HtmlEncode(s) : s;
            }
        }
    }
    public class GridNumericColumn : GridBoundColumn { protected override TextBox CreateEditor() { return new RadNumericTextBox(); } }

    public class GridTemplateColumn : GridColumn
    {
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(GridItem))]
        public ITemplate ItemTemplate { get; set; }
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(GridItem))]
        public ITemplate EditItemTemplate { get; set; }
        internal override bool CanFilter { get { return base.CanFilter; } }
        public override void InitializeCell(TableCell cell, GridDataItem item)
        {
            var t = item.Edit && EditItemTemplate != null ? EditItemTemplate : ItemTemplate;
            if (t != null) t.InstantiateIn(cell);
        }
    }

    public class GridButtonColumn : GridColumn
    {
        public string CommandName { get; set; }
        public string Text { get; set; }
        public string ImageUrl { get; set; }
        public GridButtonColumnType ButtonType { get; set; }
        internal override bool CanFilter { get { return false; } }
        public override void InitializeCell(TableCell cell, GridDataItem item)
        {
            IButtonControl b = ButtonType == GridButtonColumnType.ImageButton ? new ImageButton { ImageUrl = ImageUrl, AlternateText = Text }
                : ButtonType == GridButtonColumnType.PushButton ? (IButtonControl)new Button() : new LinkButton();
            b.Text = Text; b.CommandName = CommandName; b.CommandArgument = item.ItemIndex.ToString();
            b.CausesValidation = false;
            cell.Controls.Add((Control)b);
        }
    }

    public class GridEditCommandColumn : GridColumn
    {
        public GridButtonColumnType ButtonType { get; set; }
        internal override bool CanFilter { get { return false; } }
        public override void InitializeCell(TableCell cell, GridDataItem item)
        {
            if (item.Edit)
            {
                cell.Controls.Add(new LinkButton { Text = "Update", CommandName = "Update", CausesValidation = false });
                cell.Controls.Add(new LiteralControl("&nbsp;"));
                cell.Controls.Add(new LinkButton { Text = "Cancel", CommandName = "Cancel", CausesValidation = false });
            }
            else cell.Controls.Add(new LinkButton { Text = "Edit", CommandName = "Edit", CausesValidation = false });
        }
    }

    public class GridClientSelectColumn : GridColumn
    {
        internal override bool CanFilter { get { return false; } }
        public override void InitializeCell(TableCell cell, GridDataItem item)
        {
            // A click on the box also reaches the row's select script: the grid's hidden field hands on the selection.
            var box = new CheckBox { ID = "Select", Checked = item.Selected, AutoPostBack = true };
            cell.Controls.Add(box);
        }
    }
    public class GridRowIndicatorColumn : GridColumn { internal override bool IsStructure { get { return true; } } }
    public class GridExpandColumn : GridColumn { internal override bool IsStructure { get { return true; } } }

    public class GridColumnCollection : System.Collections.ObjectModel.Collection<GridColumn>
    {
        readonly GridTableView owner;
        public GridColumnCollection(GridTableView owner) { this.owner = owner; }
        protected override void InsertItem(int index, GridColumn column) { column.Owner = owner; base.InsertItem(index, column); }
        public GridColumn FindByUniqueName(string name) { return this.FirstOrDefault(c => string.Equals(c.UniqueName, name, StringComparison.OrdinalIgnoreCase)); }
    }

    // ---- items ----
    public class GridPagerItem : GridItem
    {
        public GridPagerItem(GridTableView owner) : base(owner, -1, GridItemType.Pager) { }
        public GridPagingManager Paging { get { return new GridPagingManager(OwnerTableView); } }
    }
    public class GridPagingManager
    {
        readonly GridTableView t;
        public GridPagingManager(GridTableView view) { t = view; }
        public int PageSize { get { return t.PageSize; } }
        public int CurrentPageIndex { get { return t.CurrentPageIndex; } }
        public int PageCount { get { return t.PageCount; } }
        public int DataSourceCount { get { return t.filteredCount; } }
        public int FirstIndexInPage { get { return CurrentPageIndex * PageSize; } }
        public int LastIndexInPage { get { return Math.Min(DataSourceCount, FirstIndexInPage + PageSize) - 1; } }
    }
    public class GridItem : TableRow, INamingContainer, IDataItemContainer
    {
        public GridItem(GridTableView owner, int itemIndex, GridItemType itemType) { OwnerTableView = owner; ItemIndex = itemIndex; ItemType = itemType; }
        public GridTableView OwnerTableView { get; }
        public int ItemIndex { get; }
        public GridItemType ItemType { get; }
        public object DataItem { get; set; }
        internal int DataSetIndex { get; set; }
        public bool IsInEditMode { get { return Edit; } }
        public virtual bool Edit { get { return OwnerTableView.EditIndexes.Contains(ItemIndex); } set { OwnerTableView.SetFlag(OwnerTableView.EditIndexes, ItemIndex, value); } }
        public virtual bool Selected { get { return OwnerTableView.SelectedIndexes.Contains(ItemIndex); } set { OwnerTableView.SetFlag(OwnerTableView.SelectedIndexes, ItemIndex, value); } }
        public bool Expanded { get { return OwnerTableView.ExpandedIndexes.Contains(ItemIndex); } set { OwnerTableView.SetFlag(OwnerTableView.ExpandedIndexes, ItemIndex, value); } }
        int IDataItemContainer.DataItemIndex { get { return DataSetIndex; } }
        int IDataItemContainer.DisplayIndex { get { return ItemIndex; } }
        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            var ce = args as CommandEventArgs;
            if (ce == null || args is GridCommandEventArgs) return false;
            RaiseBubbleEvent(this, new GridCommandEventArgs(this, source, ce));
            return true;
        }
    }
    public class GridEditableItem : GridItem
    {
        public GridEditableItem(GridTableView owner, int index, GridItemType type) : base(owner, index, type) { }
        public TableCell this[string uniqueName] { get { var c = OwnerTableView.Columns.FindByUniqueName(uniqueName); return Cells[this is GridEditFormInsertItem ? OwnerTableView.Columns.IndexOf(c) : OwnerTableView.RenderColumns.IndexOf(c)]; } }
        public TableCell this[GridColumn column] { get { return this[column.UniqueName]; } }
    }
    public class GridDataItem : GridEditableItem
    {
        public GridDataItem(GridTableView owner, int index, GridItemType type) : base(owner, index, type) { }
        public object GetDataKeyValue(string keyName) { return OwnerTableView.DataKeyValue(ItemIndex, keyName); }
    }
    public class GridEditFormInsertItem : GridEditableItem { public GridEditFormInsertItem(GridTableView owner) : base(owner, -1, GridItemType.EditItem) { } public override bool Edit { get { return true; } set { } } }
    public class GridCommandItem : GridItem { public GridCommandItem(GridTableView owner) : base(owner, -1, GridItemType.CommandItem) { } }
    public class GridItemCollection : List<GridItem> { }
    public class GridDataItemCollection : List<GridDataItem> { }

    // ---- event args ----
    public class GridNeedDataSourceEventArgs : EventArgs
    {
        public GridNeedDataSourceEventArgs(GridRebindReason reason) { RebindReason = reason; }
        public GridRebindReason RebindReason { get; }
        public bool IsFromDetailTable { get; set; }
    }
    public class GridItemEventArgs : EventArgs
    {
        public GridItemEventArgs(GridItem item) { Item = item; }
        public GridItem Item { get; }
        public bool Canceled { get; set; }
    }
    public class GridCommandEventArgs : CommandEventArgs
    {
        public GridCommandEventArgs(GridItem item, object commandSource, CommandEventArgs original) : base(original) { Item = item; CommandSource = commandSource; }
        public GridItem Item { get; }
        public object CommandSource { get; }
        public bool Canceled { get; set; }
    }
    public class GridDetailTableDataBindEventArgs : EventArgs
    {
        public GridDetailTableDataBindEventArgs(GridTableView detail) { DetailTableView = detail; }
        public GridTableView DetailTableView { get; }
        public bool Canceled { get; set; }
    }
    public delegate void GridNeedDataSourceEventHandler(object sender, GridNeedDataSourceEventArgs e);
    public delegate void GridItemEventHandler(object sender, GridItemEventArgs e);
    public delegate void GridCommandEventHandler(object sender, GridCommandEventArgs e);
    public delegate void GridDetailTableDataBindEventHandler(object sender, GridDetailTableDataBindEventArgs e);

    public class GridTableViewCollection : System.Collections.ObjectModel.Collection<GridTableView>
    {
        readonly GridTableView parent;
        public GridTableViewCollection(GridTableView parent) { this.parent = parent; }
        protected override void InsertItem(int index, GridTableView view) { view.ParentTableView = parent; view.OwnerGrid = parent.OwnerGrid; base.InsertItem(index, view); }
    }

    // ---- table view: one level of the grid; builds its rows from the bound data ----
    [ParseChildren(true), PersistChildren(false)]
    public class GridTableView : WebControl, INamingContainer
    {
        IList rows = new ArrayList();
        public GridTableView() : base(HtmlTextWriterTag.Table) { Columns = new GridColumnCollection(this); DetailTables = new GridTableViewCollection(this); }
        public GridTableView(RadGrid owner) : this() { OwnerGrid = owner; }
        public RadGrid OwnerGrid { get; internal set; }
        public GridTableView ParentTableView { get; internal set; }
        public GridDataItem ParentItem { get; internal set; }
        public string Name { get; set; }
        public object DataSource { get; set; }
        public string DataSourceID { get; set; }
        [PersistenceMode(PersistenceMode.InnerProperty)] public GridColumnCollection Columns { get; }
        [PersistenceMode(PersistenceMode.InnerProperty)] public GridTableViewCollection DetailTables { get; }
        public string[] DataKeyNames { get; set; } = new string[0];
        public string[] ClientDataKeyNames { get; set; }
        public bool? autoGen;
        public bool AutoGenerateColumns { get { return autoGen ?? OwnerGrid?.AutoGenerateColumns ?? true; } set { autoGen = value; } }
        bool? allowFilter;
        public bool AllowFilteringByColumn { get { return allowFilter ?? OwnerGrid?.AllowFilteringByColumn ?? false; } set { allowFilter = value; } }
        public GridCommandItemDisplay CommandItemDisplay { get; set; }
        public GridCommandItemSettings CommandItemSettings { get; } = new GridCommandItemSettings();
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(GridCommandItem))] public ITemplate CommandItemTemplate { get; set; }
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(GridPagerItem))] public ITemplate PagerTemplate { get; set; }
        public GridEditFormSettings EditFormSettings { get; } = new GridEditFormSettings();
        public GridEditMode EditMode { get; set; }
        public GridRowIndicatorColumn RowIndicatorColumn { get; set; } = new GridRowIndicatorColumn();
        public GridExpandColumn ExpandCollapseColumn { get; set; } = new GridExpandColumn();
        public GridTableItemStyle ItemStyle { get; } = new GridTableItemStyle();
        public GridTableItemStyle AlternatingItemStyle { get; } = new GridTableItemStyle();
        public GridTableItemStyle HeaderStyle { get; } = new GridTableItemStyle();
        public GridPagerStyle PagerStyle { get; } = new GridPagerStyle();
        public GridLines GridLines { get; set; } = GridLines.Both;
        public int CellPadding { get; set; } = -1;
        public GridTableLayout TableLayout { get; set; }
        public GridGroupLoadMode GroupLoadMode { get; set; }
        public string NoMasterRecordsText { get; set; } = "No records to display.";
        bool? allowPaging;
        public bool AllowPaging { get { return allowPaging ?? OwnerGrid?.AllowPaging ?? false; } set { allowPaging = value; } }
        int? pageSize;
        public int PageSize { get { return pageSize ?? OwnerGrid?.PageSize ?? 10; } set { pageSize = value; } }
        public int CurrentPageIndex { get { return (int?)ViewState["Page"] ?? 0; } set { ViewState["Page"] = value; } }
        internal int filteredCount;
        public int PageCount { get { return AllowPaging ? Math.Max(1, (filteredCount + PageSize - 1) / PageSize) : 1; } }
        public string SortExpression { get { return (string)ViewState["Sort"]; } set { ViewState["Sort"] = value; } }
        public bool SortDescending { get { return (bool?)ViewState["Desc"] ?? false; } set { ViewState["Desc"] = value; } }
        // Edited, selected and expanded item indexes, kept in view state.
        internal List<int> EditIndexes { get; } = new List<int>();
        public List<int> SelectedIndexes { get; } = new List<int>();
        internal List<int> ExpandedIndexes { get; } = new List<int>();
        internal void SetFlag(List<int> list, int index, bool on)
        {
            if (on && !list.Contains(index)) { if (list == SelectedIndexes && OwnerGrid != null && !OwnerGrid.AllowMultiRowSelection) list.Clear(); list.Add(index); }
            if (!on) list.Remove(index);
            if (list != SelectedIndexes) changed = true;
        }
        internal bool changed;
        protected override object SaveViewState()
        {
            return new Pair(base.SaveViewState(), string.Join(";", new[] { EditIndexes, SelectedIndexes, ExpandedIndexes }.Select(l => string.Join(",", l))));
        }
        protected override void LoadViewState(object state)
        {
            var p = (Pair)state; base.LoadViewState(p.First);
            var lists = new[] { EditIndexes, SelectedIndexes, ExpandedIndexes }; var parts = ((string)p.Second).Split(';');
            for (int i = 0; i < 3; i++) { lists[i].Clear(); lists[i].AddRange(parts[i].Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(int.Parse)); }
        }
        public bool IsItemInserted { get { return (bool?)ViewState["Ins"] ?? false; } set { ViewState["Ins"] = value; } }
        internal string this[string filterOf] { get { return (string)ViewState["F:" + filterOf]; } set { ViewState["F:" + filterOf] = value; } }

        public GridDataItemCollection Items { get; } = new GridDataItemCollection();
        internal List<GridItem> AllItems { get; } = new List<GridItem>();
        public GridItem[] GetItems(GridItemType type) { return AllItems.Where(i => i.ItemType == type).ToArray(); }
        internal List<GridColumn> RenderColumns { get; } = new List<GridColumn>();

        internal object DataKeyValue(int itemIndex, string key)
        {
            var item = Items.FirstOrDefault(i => i.ItemIndex == itemIndex);
            return item?.DataItem == null ? null : DataBinder.Eval(item.DataItem, key);
        }

        public GridColumn GetColumn(string uniqueName) { return Columns.FindByUniqueName(uniqueName) ?? RenderColumns.FirstOrDefault(c => c.UniqueName == uniqueName); }
        public void Rebind() { OwnerGrid.Rebind(); }
        public void ExportToExcel() { OwnerGrid.Export(false); }
        public void ExportToPdf() { OwnerGrid.Export(true); }

        // The rows after filtering and sorting.
        internal IList FilteredRows()
        {
            IEnumerable<object> list = rows.Cast<object>();
            bool caseSensitive = OwnerGrid?.GroupingSettings.CaseSensitive ?? false;
            foreach (var c in Columns.Where(c => !string.IsNullOrEmpty(c.CurrentFilterValue) && !string.IsNullOrEmpty(c.DataField)))
            {
                string f = c.CurrentFilterValue, field = c.DataField;
                list = list.Where(r => (Convert.ToString(DataBinder.Eval(r, field)) ?? "").IndexOf(f, caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase) >= 0);
            }
            if (!string.IsNullOrEmpty(SortExpression))
            {
                string s = SortExpression;
                Func<object, object> key = r => { var v = DataBinder.Eval(r, s); return v == DBNull.Value ? null : v; };
                var cmp = Comparer<object>.Create((a, b) => a == null ? (b == null ? 0 : -1) : b == null ? 1 : a.GetType() == b.GetType() && a is IComparable ac ? ac.CompareTo(b) : string.Compare(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase));
                list = SortDescending ? list.OrderByDescending(key, cmp) : list.OrderBy(key, cmp);
            }
            return list.ToList();
        }

        static IList ToRows(object source)
        {
            if (source is DataSet ds) source = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            if (source is DataTable dt) source = dt.DefaultView;
            if (source is IListSource ls) source = ls.GetList();
            var list = new ArrayList();
            if (source is IEnumerable e) foreach (var o in e) list.Add(o);
            return list;
        }

        internal void BuildItems()
        {
            Controls.Clear(); Items.Clear(); AllItems.Clear(); RenderColumns.Clear(); changed = false;
            rows = ToRows(DataSource);
            foreach (var c in Columns) c.CurrentFilterValue = this[c.UniqueName];
            RenderColumns.AddRange(Columns.Where(c => c.Visible && !c.IsStructure));
            if (AutoGenerateColumns && rows.Count > 0)
                foreach (PropertyDescriptor p in TypeDescriptor.GetProperties(rows[0]))
                    if (RenderColumns.All(c => c.DataField != p.Name)) { var col = new GridBoundColumn { DataField = p.Name, HeaderText = p.Name, SortExpression = p.Name, Owner = this }; RenderColumns.Add(col); }
            var filtered = FilteredRows();
            filteredCount = filtered.Count;
            if (CurrentPageIndex >= PageCount) CurrentPageIndex = PageCount - 1;
            int first = AllowPaging ? CurrentPageIndex * PageSize : 0, count = AllowPaging ? Math.Min(PageSize, filtered.Count - first) : filtered.Count;

            if (CommandItemDisplay == GridCommandItemDisplay.Top || CommandItemDisplay == GridCommandItemDisplay.TopAndBottom)
                AddCommandItem();
            var header = AddItem(new GridItem(this, -1, GridItemType.Header), null);
            if (IsItemInserted) AddInsertItem();
            header.ApplyStyle(HeaderStyle);
            foreach (var c in RenderColumns)
            {
                var cell = new TableHeaderCell(); cell.ApplyStyle(c.HeaderStyle); if (!c.Display) cell.Style["display"] = "none";
                if ((OwnerGrid?.AllowSorting ?? false) && c.AllowSorting && !string.IsNullOrEmpty(c.SortExpression ?? c.DataField))
                {
                    string se = c.SortExpression ?? c.DataField;
                    cell.Controls.Add(new LinkButton { Text = HttpUtility.HtmlEncode(c.HeaderText ?? se) + (SortExpression == se ? (SortDescending ? " &#9660;" : " &#9650;") : ""), CommandName = "Sort", CommandArgument = se, CausesValidation = false });
                }
                else cell.Text = HttpUtility.HtmlEncode(c.HeaderText ?? "");
                header.Cells.Add(cell);
            }
            if (AllowFilteringByColumn)
            {
                var fi = AddItem(new GridItem(this, -1, GridItemType.FilteringItem), null);
                foreach (var c in RenderColumns)
                {
                    var cell = new TableCell(); fi.Cells.Add(cell);
                    if (!c.Display) cell.Style["display"] = "none";
                    if (!c.CanFilter) continue;
                    cell.Controls.Add(new TextBox { ID = "FilterTextBox_" + c.UniqueName, Text = c.CurrentFilterValue, ToolTip = c.FilterControlAltText, Width = Unit.Percentage(80) });
                    cell.Controls.Add(new LinkButton { Text = "&#128269;", CommandName = "Filter", CommandArgument = c.UniqueName, CausesValidation = false });
                }
            }
            for (int i = 0; i < count; i++)
            {
                var item = new GridDataItem(this, i, i % 2 == 0 ? GridItemType.Item : GridItemType.AlternatingItem) { DataItem = filtered[first + i], DataSetIndex = first + i };
                Items.Add(item);
                item.EnableViewState = false;
                item.ApplyStyle(i % 2 == 0 ? ItemStyle : AlternatingItemStyle);
                if (item.Selected) item.CssClass = "rgSelectedRow";
                if (OwnerGrid != null && ParentItem == null) OwnerGrid.AddRowScript(item, ClientDataKeyNames ?? DataKeyNames);
                AddItem(item, () =>
                {
                    foreach (var c in RenderColumns)
                    {
                        var cell = new TableCell(); cell.ApplyStyle(c.ItemStyle); if (!c.Display) cell.Style["display"] = "none";
                        item.Cells.Add(cell); c.InitializeCell(cell, item);
                    }
                });
                foreach (var detail in DetailTables.Where(d => item.Expanded))
                {
                    var row = new TableRow(); var cell = new TableCell { ColumnSpan = RenderColumns.Count }; row.Cells.Add(cell); Controls.Add(row);
                    var view = new GridTableView(OwnerGrid) { ID = detail.Name ?? "Detail" + i, ParentItem = item, AutoGenerateColumns = detail.AutoGenerateColumns, DataKeyNames = detail.DataKeyNames, Name = detail.Name };
                    foreach (var c in detail.Columns) view.Columns.Add(c);
                    cell.Controls.Add(view);
                    OwnerGrid.OnDetailTableDataBind(new GridDetailTableDataBindEventArgs(view));
                    view.BuildItems();
                }
            }
            if (count <= 0)
            {
                var none = AddItem(new GridItem(this, -1, GridItemType.NoRecordsItem), null);
                none.Cells.Add(new TableCell { ColumnSpan = Math.Max(1, RenderColumns.Count), Text = HttpUtility.HtmlEncode(NoMasterRecordsText) });
            }
            if (AllowPaging && (PageCount > 1 || PagerStyle.AlwaysVisible)) AddPager();
            if (CommandItemDisplay == GridCommandItemDisplay.Bottom || CommandItemDisplay == GridCommandItemDisplay.TopAndBottom)
                AddCommandItem();
        }

        void AddCommandItem()
        {
            var ci = new GridCommandItem(this);
            var cell = new TableCell { ColumnSpan = Math.Max(1, RenderColumns.Count) }; ci.Cells.Add(cell);
            AddItem(ci, () => { if (CommandItemTemplate != null) CommandItemTemplate.InstantiateIn(cell); else cell.Controls.Add(new LinkButton { Text = "Add new record", CommandName = "InitInsert", CausesValidation = false }); });
        }

        // The insert form: each column's cell (hidden columns too) with a template column's EditItemTemplate, then Insert and Cancel.
        void AddInsertItem()
        {
            var item = new GridEditFormInsertItem(this);
            AddItem(item, () =>
            {
                foreach (var c in Columns) { var cell = new TableCell(); item.Cells.Add(cell); (c as GridTemplateColumn)?.EditItemTemplate?.InstantiateIn(cell); }
                var buttons = new TableCell(); item.Cells.Add(buttons);
                buttons.Controls.Add(new LinkButton { Text = "Insert", CommandName = "PerformInsert" });
                buttons.Controls.Add(new LinkButton { Text = "Cancel", CommandName = "Cancel", CausesValidation = false });
            });
        }

        void AddPager()
        {
            var pager = new GridPagerItem(this);
            var cell = new TableCell { ColumnSpan = Math.Max(1, RenderColumns.Count) }; pager.Cells.Add(cell);
            AddItem(pager, () =>
            {
                if (PagerTemplate != null) { PagerTemplate.InstantiateIn(cell); return; }
                Action<string, string, bool> link = (text, arg, on) => { cell.Controls.Add(new LinkButton { Text = text, CommandName = "Page", CommandArgument = arg, Enabled = on, CausesValidation = false }); cell.Controls.Add(new LiteralControl(" ")); };
                link("&laquo;", "First", CurrentPageIndex > 0); link("&lsaquo;", "Prev", CurrentPageIndex > 0);
                int buttons = Math.Max(1, PagerStyle.PageButtonCount), start = Math.Max(0, Math.Min(CurrentPageIndex - buttons / 2, PageCount - buttons));
                for (int p = start; p < Math.Min(PageCount, start + buttons); p++) link((p + 1).ToString(), (p + 1).ToString(), p != CurrentPageIndex);
                link("&rsaquo;", "Next", CurrentPageIndex < PageCount - 1); link("&raquo;", "Last", CurrentPageIndex < PageCount - 1);
                cell.Controls.Add(new LiteralControl(string.Format(" Page {0} of {1}, items {2}", CurrentPageIndex + 1, PageCount, filteredCount)));
            });
        }

        GridItem AddItem(GridItem item, Action fill)
        {
            AllItems.Add(item);
            item.ID = item.ItemIndex >= 0 ? "r" + item.ItemIndex : item.ItemType.ToString() + AllItems.Count(i => i.ItemType == item.ItemType);
            Controls.Add(item);
            bool template = item.ItemType == GridItemType.CommandItem || item is GridEditFormInsertItem; // its controls are there when ItemCreated runs
            if (fill != null && template) fill();
            OwnerGrid?.OnItemCreated(new GridItemEventArgs(item));
            if (fill != null && !template) fill();
            if (item.DataItem != null || item.ItemType == GridItemType.CommandItem) { item.DataBind(); OwnerGrid?.OnItemDataBound(new GridItemEventArgs(item)); }
            return item;
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "rgMasterTable" + (CssClass != "" ? " " + CssClass : ""));
            if (CellPadding >= 0) writer.AddAttribute(HtmlTextWriterAttribute.Cellpadding, CellPadding.ToString());
            if (TableLayout == GridTableLayout.Fixed) writer.AddStyleAttribute("table-layout", "fixed");
            if (GridLines != GridLines.None) writer.AddAttribute(HtmlTextWriterAttribute.Border, "1");
        }

        // Writes the filtered, sorted rows as a plain table of text values (all rows when paging is ignored).
        internal List<string[]> ExportRows(bool allRows, bool hideStructure)
        {
            var cols = RenderColumns.Where(c => c.Display && !(hideStructure && (c is GridButtonColumn || c is GridEditCommandColumn || c is GridClientSelectColumn))).ToList();
            var result = new List<string[]> { cols.Select(c => c.HeaderText ?? c.DataField ?? "").ToArray() };
            var source = allRows ? FilteredRows().Cast<object>() : Items.Select(i => i.DataItem);
            foreach (var r in source)
                result.Add(cols.Select(c => string.IsNullOrEmpty(c.DataField) ? "" : c.FormatValue(DataBinder.Eval(r, c.DataField))).ToArray());
            return result;
        }
    }

    // ---- the grid ----
    [ParseChildren(true), PersistChildren(false)]
    public class RadGrid : RadWebControl, INamingContainer, IPostBackEventHandler, IPostBackDataHandler
    {
        static readonly object EvNeed = new object(), EvCommand = new object(), EvCreated = new object(), EvBound = new object(), EvDetail = new object(),
            EvDelete = new object(), EvInsert = new object(), EvUpdate = new object(), EvDataBound = new object();
        bool bound;
        public RadGrid() : base(HtmlTextWriterTag.Div) { MasterTableView = new GridTableView(this) { ID = "ctl00" }; }
        [PersistenceMode(PersistenceMode.InnerProperty)] public GridTableView MasterTableView { get; }
        [PersistenceMode(PersistenceMode.InnerProperty)] public GridColumnCollection Columns { get { return MasterTableView.Columns; } }
        public object DataSource { get { return MasterTableView.DataSource; } set { MasterTableView.DataSource = value; } }
        public string DataSourceID { get; set; }
        public bool AllowPaging { get; set; }
        public int PageSize { get; set; } = 10;
        public int CurrentPageIndex { get { return MasterTableView.CurrentPageIndex; } set { MasterTableView.CurrentPageIndex = value; } }
        public bool AllowSorting { get; set; }
        public bool AllowFilteringByColumn { get; set; }
        public bool AllowMultiRowSelection { get; set; }
        public bool AllowMultiRowEdit { get; set; }
        public bool AutoGenerateColumns { get; set; } = true;
        public bool ShowGroupPanel { get; set; }
        public bool ShowStatusBar { get; set; }
        public bool EnableHeaderContextMenu { get; set; }
        public int CellSpacing { get; set; }
        public GridLines GridLines { get { return MasterTableView.GridLines; } set { MasterTableView.GridLines = value; } }
        public HorizontalAlign HorizontalAlign { get; set; }
        public GridTableItemStyle ItemStyle { get { return MasterTableView.ItemStyle; } }
        public GridPagerStyle PagerStyle { get { return MasterTableView.PagerStyle; } }
        public GridGroupingSettings GroupingSettings { get; } = new GridGroupingSettings();
        public GridClientSettings ClientSettings { get; } = new GridClientSettings();
        public GridExportSettings ExportSettings { get; } = new GridExportSettings();
        public GridFilterMenu FilterMenu { get; } = new GridFilterMenu();
        public RadContextMenu HeaderContextMenu { get; } = new RadContextMenu();
        public GridItemCollection SelectedItems { get { var c = new GridItemCollection(); c.AddRange(MasterTableView.Items.Where(i => i.Selected)); return c; } }
        public List<int> SelectedIndexes { get { return MasterTableView.SelectedIndexes; } }
        public GridDataItemCollection Items { get { return MasterTableView.Items; } }

        public event GridNeedDataSourceEventHandler NeedDataSource { add { Events.AddHandler(EvNeed, value); } remove { Events.RemoveHandler(EvNeed, value); } }
        public event GridCommandEventHandler ItemCommand { add { Events.AddHandler(EvCommand, value); } remove { Events.RemoveHandler(EvCommand, value); } }
        public event GridCommandEventHandler DeleteCommand { add { Events.AddHandler(EvDelete, value); } remove { Events.RemoveHandler(EvDelete, value); } }
        public event GridCommandEventHandler InsertCommand { add { Events.AddHandler(EvInsert, value); } remove { Events.RemoveHandler(EvInsert, value); } }
        public event GridCommandEventHandler UpdateCommand { add { Events.AddHandler(EvUpdate, value); } remove { Events.RemoveHandler(EvUpdate, value); } }
        public event GridItemEventHandler ItemCreated { add { Events.AddHandler(EvCreated, value); } remove { Events.RemoveHandler(EvCreated, value); } }
        public event GridItemEventHandler ItemDataBound { add { Events.AddHandler(EvBound, value); } remove { Events.RemoveHandler(EvBound, value); } }
        public event GridDetailTableDataBindEventHandler DetailTableDataBind { add { Events.AddHandler(EvDetail, value); } remove { Events.RemoveHandler(EvDetail, value); } }
        public event EventHandler DataBound { add { Events.AddHandler(EvDataBound, value); } remove { Events.RemoveHandler(EvDataBound, value); } }

        internal void OnItemCreated(GridItemEventArgs e) { (Events[EvCreated] as GridItemEventHandler)?.Invoke(this, e); }
        internal void OnItemDataBound(GridItemEventArgs e) { (Events[EvBound] as GridItemEventHandler)?.Invoke(this, e); }
        internal void OnDetailTableDataBind(GridDetailTableDataBindEventArgs e) { (Events[EvDetail] as GridDetailTableDataBindEventHandler)?.Invoke(this, e); }

        // Asks the page for data (NeedDataSource), then builds the items.
        public void Rebind() { Rebind(GridRebindReason.ExplicitRebind); }
        void Rebind(GridRebindReason reason)
        {
            var need = Events[EvNeed] as GridNeedDataSourceEventHandler;
            if (need != null) need(this, new GridNeedDataSourceEventArgs(reason));
            else if (!string.IsNullOrEmpty(DataSourceID) && NamingContainer?.FindControl(DataSourceID) is IDataSource ds)
                ds.GetView("").Select(DataSourceSelectArguments.Empty, data => DataSource = data);
            DataBind();
        }
        public override void DataBind()
        {
            OnDataBinding(EventArgs.Empty);
            EnsureChildControls();
            MasterTableView.BuildItems();
            bound = true;
            if (!restoring) (Events[EvDataBound] as EventHandler)?.Invoke(this, EventArgs.Empty);
        }
        protected override void CreateChildControls() { if (!Controls.Contains(MasterTableView)) Controls.Add(MasterTableView); }
        protected override void OnInit(EventArgs e) { base.OnInit(e); EnsureChildControls(); }
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // A postback's items stand for those a RadGrid restores from view state: built again, without DataBound (the posted selection stands).
            if (Page != null && Page.IsPostBack && !bound) { restoring = true; Rebind(GridRebindReason.PostBackEvent); restoring = false; }
        }
        bool restoring;
        protected override void OnPreRender(EventArgs e)
        {
            if (!bound) Rebind(Page != null && Page.IsPostBack ? GridRebindReason.PostBackEvent : GridRebindReason.InitialLoad);
            else if (MasterTableView.changed) DataBind(); // items expanded or put in edit mode after binding
            RegisterRowScript();
            base.OnPreRender(e);
        }

        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            var e = args as GridCommandEventArgs;
            if (e == null) return false;
            HandleCommand(e);
            return true;
        }
        void HandleCommand(GridCommandEventArgs e)
        {
            (Events[EvCommand] as GridCommandEventHandler)?.Invoke(this, e);
            if (e.Canceled) return;
            var view = e.Item?.OwnerTableView ?? MasterTableView;
            string arg = Convert.ToString(e.CommandArgument);
            switch (e.CommandName)
            {
                case "Page":
                    int p = view.CurrentPageIndex;
                    p = arg == "First" ? 0 : arg == "Prev" ? p - 1 : arg == "Next" ? p + 1 : arg == "Last" ? int.MaxValue / 2 : int.Parse(arg) - 1;
                    view.CurrentPageIndex = Math.Max(0, p); break;
                case "Sort":
                    if (view.SortExpression == arg) { if (view.SortDescending) view.SortExpression = null; view.SortDescending = !view.SortDescending; }
                    else { view.SortExpression = arg; view.SortDescending = false; }
                    break;
                case "Filter":
                    var box = e.Item?.FindControl("FilterTextBox_" + arg) as TextBox;
                    view[arg] = box?.Text; view.CurrentPageIndex = 0; break;
                case "Select": e.Item.Selected = true; break;
                case "Deselect": e.Item.Selected = false; break;
                case "ExpandCollapse": e.Item.Expanded = !e.Item.Expanded; break;
                case "Edit": if (!AllowMultiRowEdit) view.EditIndexes.Clear(); e.Item.Edit = true; break;
                case "Cancel": e.Item.Edit = false; view.IsItemInserted = false; break;
                case "InitInsert": view.IsItemInserted = true; break;
                case "Update": (Events[EvUpdate] as GridCommandEventHandler)?.Invoke(this, e); if (!e.Canceled) e.Item.Edit = false; break;
                case "PerformInsert": (Events[EvInsert] as GridCommandEventHandler)?.Invoke(this, e); view.IsItemInserted = false; break;
                case "Delete": (Events[EvDelete] as GridCommandEventHandler)?.Invoke(this, e); break;
                case "ExportToExcel": Export(false); return;
                case "ExportToPdf": Export(true); return;
                case "RebindGrid": break;
                default: return;
            }
            Rebind(GridRebindReason.PostBackEvent);
        }

        // Postbacks aimed at the grid itself (e.g. "RowDblClicked:<key>" from client script) reach the page's handlers only.
        public void RaisePostBackEvent(string eventArgument)
        {
            if (!eventArgument.StartsWith("RowClick:")) return;
            int i = int.Parse(eventArgument.Substring(9));
            var item = Items.FirstOrDefault(x => x.ItemIndex == i);
            if (item != null) HandleCommand(new GridCommandEventArgs(item, this, new CommandEventArgs("RowClick", i.ToString())));
        }

        // Client row selection: a click marks the row (a Ctrl+click adds it, with multi-row selection) and stores the selected item indexes in a hidden field named
        // after the grid, read back on postback; a double click calls ClientEvents.OnRowDblClick with the row's data keys.
        internal void AddRowScript(GridDataItem item, string[] keys)
        {
            foreach (var k in keys) item.Attributes["data-key-" + k] = Convert.ToString(DataBinder.Eval(item.DataItem, k));
            var ev = ClientSettings.ClientEvents;
            string call = "radGridSelect(this,'" + ClientID + "'," + item.ItemIndex + "," + (AllowMultiRowSelection ? "event.ctrlKey" : "false") + ",'" + ev.OnRowSelected + "');";
            if (ClientSettings.Selecting.AllowRowSelect) item.Attributes["onclick"] = call;
            if (ClientSettings.EnablePostBackOnRowClick) item.Attributes["onclick"] = call + Page.ClientScript.GetPostBackEventReference(this, "RowClick:" + item.ItemIndex);
            if (!string.IsNullOrEmpty(ev.OnRowDblClick)) item.Attributes["ondblclick"] = "if(typeof " + ev.OnRowDblClick + "==='function')" + ev.OnRowDblClick + "(this,radGridArgs(this));";
        }
        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            string v = postCollection[UniqueID];
            if (v == null) return false;
            SelectedIndexes.Clear();
            SelectedIndexes.AddRange(v.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(int.Parse));
            return false;
        }
        public void RaisePostDataChangedEvent() { }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.Write("<style>#" + ClientID + " tr.rgSelectedRow td{background:#cde}</style><input type=\"hidden\" id=\"" + ClientID + "_sel\" name=\"" + UniqueID + "\" value=\"" + string.Join(",", SelectedIndexes) + "\"/>");
            base.RenderContents(writer);
        }
        void RegisterRowScript()
        {
            Page.ClientScript.RegisterClientScriptBlock(typeof(RadGrid), "rowsel",
                "function radGridArgs(r){return {getDataKeyValue:function(n){return r.getAttribute('data-key-'+n);}};}" +
                "function radGridSelect(r,g,i,m,ev){var f=document.getElementById(g+'_sel'),s=m&&f.value?f.value.split(','):[],k=s.indexOf(''+i);" +
                "if(!m){var o=r.parentNode.querySelectorAll('tr.rgSelectedRow');for(var j=0;j<o.length;j++)o[j].className=o[j].className.replace('rgSelectedRow','');s=[''+i];r.className+=' rgSelectedRow';}" +
                "else if(k<0){s.push(''+i);r.className+=' rgSelectedRow';}else{s.splice(k,1);r.className=r.className.replace('rgSelectedRow','');}" +
                "f.value=s.join(',');if(ev&&typeof window[ev]==='function')try{window[ev](r,radGridArgs(r));}catch(e){}}", true);
        }

        internal void Export(bool pdf)
        {
            if (ExportSettings.IgnorePaging || !bound) Rebind(GridRebindReason.ExplicitRebind);
            var rows = MasterTableView.ExportRows(ExportSettings.IgnorePaging, ExportSettings.HideStructureColumns);
            var response = HttpContext.Current.Response;
            response.Clear();
            string disposition = ExportSettings.OpenInNewWindow ? "attachment" : "inline";
            if (pdf)
            {
                response.ContentType = "application/pdf";
                response.AddHeader("Content-Disposition", disposition + "; filename=" + ExportSettings.FileName + ".pdf");
                response.BinaryWrite(SimplePdf.Table(rows, ExportSettings.Pdf.PageWidth, ExportSettings.Pdf.PageHeight));
            }
            else
            {
                response.ContentType = "application/vnd.ms-excel";
                response.AddHeader("Content-Disposition", disposition + "; filename=" + ExportSettings.FileName + ".xls");
                var sb = new System.Text.StringBuilder("<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\"/></head><body><table border=\"1\">");
                for (int i = 0; i < rows.Count; i++)
                    sb.Append("<tr>").Append(string.Concat(rows[i].Select(v => (i == 0 ? "<th>" : "<td>") + HttpUtility.HtmlEncode(v) + (i == 0 ? "</th>" : "</td>")))).Append("</tr>");
                response.Write(sb.Append("</table></body></html>").ToString());
            }
            response.End();
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "RadGrid" + (CssClass != "" ? " " + CssClass : ""));
        }
    }
    // Markup's DataType="System.DateTime" names the type.
    public class TypeNameConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) { return sourceType == typeof(string); }
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value) { return Type.GetType((string)value, true); }
    }
}
