// Stand-in for Infragistics.Win.UltraWinGrid (UltraGrid, UltraCombo, UltraDropDown): the grid is a WinForms
// DataGridView bound to the same data source; bands, columns, rows, cells, sorting, filtering and summaries map onto it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnTop, TemplateOnBottom, FixedAddRowOnTop, FixedAddRowOnBottom }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSizing { Default, None, Free, Synchronized }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowGroupMoving { Default, NotAllowed, WithinBand }
    public enum AllowGroupSwapping { Default, NotAllowed, WithinBand }
    public enum AllowRowSummaries { Default, False, True, BasedOnDataType, Single }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum ButtonDisplayStyle { Default, Always, OnMouseEnter, OnCellActivate, OnRowActivate }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText, ActivateCell, EditCell = Edit }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand, AllRows }
    public enum ColumnSizingArea { Default, HeadersOnly, CellsOnly, EntireColumn }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, DropDown, DropDownList, DropDownValidate, Button, Date, DateTime, Time, Currency, Decimal, Double, Integer, IntegerNonNegative, Image, TrackBar, FormattedText }
    public enum EmptyRowStyle { AlignWithDataRows, PrefixWithEmptyCell, HideRowSelector, ExtendFirstCell }
    public enum ExcludeFromColumnChooser { Default, False, True }
    public enum FilterClearButtonLocation { Default, Hidden, Row, Cell, RowAndCell }
    public enum FilterEvaluationTrigger { Default, OnCellValueChange, OnEnterKey, OnLeaveCell }
    public enum FilterOperandStyle { Default, None, Disabled, Edit, DropDownList, Combo, UseColumnEditor }
    public enum FilterOperatorLocation { Default, Hidden, WithOperand, AboveOperand }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FixedHeaderIndicator { Default, Button, None, InSwapDropDown }
    public enum GroupByRowInitialExpansionState { Default, Collapsed, Expanded }
    public enum HeaderCheckBoxAlignment { Default, Left, Center, Right, Top, Bottom }
    public enum HeaderCheckBoxSynchronization { Default, None, Band, RowsCollection }
    public enum HeaderCheckBoxVisibility { Default, Never, Always, WhenUsingCheckEditor }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum MergedCellStyle { Default, Never, Always, OnlyWhenSorted }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum RowFilterAction { Default, AppearancesOnly, DisableFilteredOutRows, HideFilteredOutRows }
    public enum RowFilterMode { Default, AllRowsInBand, SiblingRowsOnly }
    public enum RowLayoutStyle { None, ColumnLayout, GroupLayout }
    public enum RowSelectorHeaderStyle { Default, None, ExtendFirstColumn, SeparateElement, ColumnChooserButton }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Deferred, Immediate }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    [Flags] public enum SummaryDisplayAreas { Default = 0, None = 1, Top = 2, Bottom = 4, TopFixed = 8, BottomFixed = 16, InGroupByRows = 32, GroupByRowsFooter = 64, HideDataRowFooters = 128, RootRowsFootersOnly = 256 }
    public enum SummaryType { Sum, Average, Minimum, Maximum, Count, Formula, Custom }
    public enum SupportDataErrorInfo { Default, None, RowsOnly, CellsOnly, RowsAndCells }
    public enum UltraComboStyle { DropDown, DropDownList }
    public enum UltraComboAction { Dropdown, CloseDropdown, NextRow, PrevRow, FirstRow, LastRow }
    public enum UltraGridAction { EnterEditMode, ExitEditMode, DeactivateCell, ActivateCell, NextCell, PrevCell, NextCellByTab, PrevCellByTab, NextRow, PrevRow, AboveCell, BelowCell, FirstRowInBand, LastRowInBand, ToggleCheckbox, CommitRow, UndoCell }
    [Flags] public enum UltraGridState { None = 0, InEdit = 1, Cell = 2, Row = 4, CellFirst = 8, CellLast = 16, RowFirst = 32, RowLast = 64, HasDropdown = 128 }
    public enum ViewStyle { SingleBand, MultiBand, Grid = MultiBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }
    public enum FilterComparisionOperator { Equals, NotEquals, LessThan, LessThanOrEqualTo, GreaterThan, GreaterThanOrEqualTo, Like, NotLike, StartsWith, Contains, Custom, Match, DoesNotMatch, EndsWith, DoesNotEndWith, DoesNotStartWith, DoesNotContain }
    [Flags] public enum FilterOperatorDropDownItems { Default = 0, Equals = 1, NotEquals = 2, LessThan = 4, LessThanOrEqualTo = 8, GreaterThan = 16, GreaterThanOrEqualTo = 32, Like = 64, Match = 128, NotLike = 256, DoesNotMatch = 512, StartsWith = 1024, DoesNotStartWith = 2048, EndsWith = 4096, DoesNotEndWith = 8192, Contains = 16384, DoesNotContain = 32768, IsNull = 65536, IsNotNull = 131072, All = 262143 }
    public class RowSelectorImages
    {
        public Image ActiveRowImage { get; set; }
        public Image ActiveAndDataChangedImage { get; set; }
        public Image ActiveAndAddNewRowImage { get; set; }
        public Image AddNewRowImage { get; set; }
        public Image DataChangedImage { get; set; }
        public void ResetActiveRowImage() => ActiveRowImage = null;
    }
    public class UltraGridGroup { public string Key { get; set; } public ColumnHeader Header { get; set; } }
    public class GroupsCollection : List<UltraGridGroup> { public UltraGridGroup Add(string key) { var g = new UltraGridGroup { Key = key }; Add(g); return g; } }
    public enum FilterLogicalOperator { And, Or }

    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance EditCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance HotTrackRowAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance RowAlternateAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSizing AllowColSizing { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public AllowGroupMoving AllowGroupMoving { get; set; }
        public AllowGroupSwapping AllowGroupSwapping { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public AllowRowSummaries AllowRowSummaries { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public int CellPadding { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public ColumnSizingArea ColumnSizingArea { get; set; }
        public int DefaultRowHeight { get; set; }
        public FilterClearButtonLocation FilterClearButtonLocation { get; set; }
        public FilterEvaluationTrigger FilterEvaluationTrigger { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorLocation FilterOperatorLocation { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public FixedHeaderIndicator FixedHeaderIndicator { get; set; }
        public GroupByRowInitialExpansionState GroupByRowInitialExpansionState { get; set; }
        public HeaderCheckBoxAlignment HeaderCheckBoxAlignment { get; set; }
        public HeaderCheckBoxSynchronization HeaderCheckBoxSynchronization { get; set; }
        public HeaderCheckBoxVisibility HeaderCheckBoxVisibility { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public MergedCellStyle MergedCellStyle { get; set; }
        public RowFilterAction RowFilterAction { get; set; }
        public RowFilterMode RowFilterMode { get; set; }
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSizing RowSizing { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public DefaultableBoolean SummaryFooterCaptionVisible { get; set; }
        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }
        public DefaultableBoolean WrapHeaderText { get; set; }
        public ButtonDisplayStyle ButtonStyle { get; set; }
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; } = true;
        public string Prompt { get; set; }
    }
    public class EmptyRowSettings { public EmptyRowStyle Style { get; set; } public bool ShowEmptyRows { get; set; } }

    public class ColScrollRegion
    {
        public ColScrollRegion() { }
        public ColScrollRegion(int width) { Width = width; }
        public int Width { get; set; }
        public int Position { get; set; }
    }
    public class RowScrollRegion
    {
        public RowScrollRegion() { }
        public RowScrollRegion(int height) { Height = height; }
        public int Height { get; set; }
        internal UltraGridBase Grid;
        public UltraGridRow FirstRow
        {
            get => Grid?.Rows.FirstOrDefault(r => r.Row?.Index == Grid.View.FirstDisplayedScrollingRowIndex);
            set { if (Grid != null && value?.Row != null && value.Row.Index >= 0) Grid.View.FirstDisplayedScrollingRowIndex = value.Row.Index; }
        }
        public int ScrollPosition { get => Grid?.View.FirstDisplayedScrollingRowIndex ?? 0; set { if (Grid != null && value >= 0 && value < Grid.View.RowCount) Grid.View.FirstDisplayedScrollingRowIndex = value; } }
        public void ScrollRowIntoView(UltraGridRow row) => FirstRow = row;
    }
    public class ColScrollRegionsCollection : List<ColScrollRegion> { }
    public class RowScrollRegionsCollection : List<RowScrollRegion> { }

    public class UltraGridLayout
    {
        internal UltraGridBase Grid;
        public UltraGridLayout() { Bands = new BandsCollection(this); }
        public Appearance Appearance { get; set; } = new Appearance();
        public AutoFitStyle AutoFitStyle { get; set; }
        public BandsCollection Bands { get; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public ColScrollRegionsCollection ColScrollRegions { get; } = new ColScrollRegionsCollection();
        public RowScrollRegionsCollection RowScrollRegions { get; } = new RowScrollRegionsCollection();
        public EmptyRowSettings EmptyRowSettings { get; } = new EmptyRowSettings();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public UltraGridOverride Override { get; set; } = new UltraGridOverride();
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public bool UseFixedHeaders { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public ValueListsCollection ValueLists { get; } = new ValueListsCollection();
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();
        public RowSelectorImages RowSelectorImages { get; } = new RowSelectorImages();
        public string Key { get; set; }
        public RowsCollection Rows => Grid?.Rows ?? new RowsCollection();
        public UIElement UIElement => new UIElement { Control = Grid };
        public void CopyFrom(UltraGridLayout source) { CopyFrom(source, PropertyCategories.All); }
        public void CopyFrom(UltraGridLayout source, PropertyCategories categories)
        {
            if (source == null) return;
            for (int i = 0; i < Math.Min(Bands.Count, source.Bands.Count); i++)
                foreach (var c in source.Bands[i].Columns)
                    if (Bands[i].Columns.Exists(c.Key)) { var t = Bands[i].Columns[c.Key]; t.Hidden = c.Hidden; t.Width = c.Width; t.Header.VisiblePosition = c.Header.VisiblePosition; t.Header.Caption = c.Header.Caption; }
        }
        public void Save(System.IO.Stream s) { Save(s, PropertyCategories.All); }
        public void Save(System.IO.Stream s, PropertyCategories c) { var w = new System.IO.StreamWriter(s); foreach (var col in Bands.Count > 0 ? Bands[0].Columns : new ColumnsCollection(null)) w.WriteLine($"{col.Key}\t{col.Width}\t{col.Header.VisiblePosition}\t{col.Hidden}"); w.Flush(); }
        public void Load(System.IO.Stream s) { Load(s, PropertyCategories.All); }
        public void Load(System.IO.Stream s, PropertyCategories c)
        {
            if (Bands.Count == 0) return;
            var r = new System.IO.StreamReader(s); string line;
            while ((line = r.ReadLine()) != null)
            {
                var p = line.Split('\t'); if (p.Length < 4 || !Bands[0].Columns.Exists(p[0])) continue;
                var col = Bands[0].Columns[p[0]]; col.Width = int.Parse(p[1]); col.Header.VisiblePosition = int.Parse(p[2]); col.Hidden = bool.Parse(p[3]);
            }
        }
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type) { foreach (var b in Bands) b.PerformAutoResizeColumns(sizeHiddenColumns, type); }
    }
    [Flags] public enum PropertyCategories { All = -1, Bands = 1, ColumnFilters = 2, Groups = 4, SortedColumns = 8, Summaries = 16, General = 32, AppearanceCollection = 64 }

    public class BandsCollection : IEnumerable<UltraGridBand>
    {
        private readonly List<UltraGridBand> list = new List<UltraGridBand>();
        private readonly UltraGridLayout layout;
        internal BandsCollection(UltraGridLayout l) { layout = l; }
        internal UltraGridBand Ensure(int i) { while (list.Count <= i) list.Add(new UltraGridBand(layout, list.Count)); return list[i]; }
        public UltraGridBand this[int index] => Ensure(index);
        public UltraGridBand this[string key] => list.FirstOrDefault(b => b.Key == key);
        public int Count => Math.Max(list.Count, 1);
        public IEnumerator<UltraGridBand> GetEnumerator() { Ensure(0); return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridBand
    {
        internal readonly UltraGridLayout Layout_;
        internal UltraGridBand(UltraGridLayout layout, int index)
        {
            Layout_ = layout; Index = index; Columns = new ColumnsCollection(this); SortedColumns = new SortedColumnsCollection(this);
            ColumnFilters = new ColumnFiltersCollection(this); Summaries = new SummariesCollection(this);
        }
        public int Index { get; }
        public string Key { get; set; } = "";
        public UltraGridLayout Layout => Layout_;
        public ColumnsCollection Columns { get; }
        public SortedColumnsCollection SortedColumns { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public SummariesCollection Summaries { get; }
        public UltraGridOverride Override { get; set; } = new UltraGridOverride();
        public bool ColHeadersVisible { get => Layout_.Grid?.View.ColumnHeadersVisible ?? true; set { if (Layout_.Grid != null) Layout_.Grid.View.ColumnHeadersVisible = value; } }
        public bool Hidden { get; set; }
        public bool HeaderVisible { get; set; }
        public GroupsCollection Groups { get; } = new GroupsCollection();
        public RowLayoutStyle RowLayoutStyle { get; set; }
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type) => Layout_.Grid?.View.AutoResizeColumns(type == PerformAutoSizeType.VisibleRows ? DataGridViewAutoSizeColumnsMode.DisplayedCells : DataGridViewAutoSizeColumnsMode.AllCells);
        internal void ApplyView()
        {
            var g = Layout_.Grid; if (g == null || !(g.View.DataSource is object)) return;
            var dv = g.CurrentView;
            if (dv == null) return;
            dv.Sort = string.Join(", ", SortedColumns.Select(c => "[" + c.Key + "]" + (c.SortIndicator == SortIndicator.Descending ? " DESC" : "")));
            dv.RowFilter = ColumnFilters.ToRowFilter();
        }
    }

    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        internal readonly UltraGridBand Band;
        internal ColumnsCollection(UltraGridBand band) { Band = band; }
        internal void Clear() => list.Clear();
        public UltraGridColumn this[int index] => list[index];
        public UltraGridColumn this[string key] => list.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key);
        public UltraGridColumn this[UltraGridColumn col] => col;
        public int Count => list.Count;
        public bool Exists(string key) => list.Any(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        public int IndexOf(string key) => list.FindIndex(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        public int IndexOf(UltraGridColumn c) => list.IndexOf(c);
        public UltraGridColumn Add(string key) => Add(key, key);
        public UltraGridColumn Add(string key, string caption)
        {
            var c = new UltraGridColumn(key) { Band_ = Band }; c.Header.Caption = caption; c.Index_ = list.Count; list.Add(c);
            var v = Band?.Layout_.Grid?.View;
            if (v != null && !v.Columns.Contains(key)) { v.Columns.Add(key, caption); c.Attach(v.Columns[key]); }
            return c;
        }
        internal UltraGridColumn Attach(DataGridViewColumn dc)
        {
            var c = list.FirstOrDefault(x => x.Key == dc.Name);
            if (c == null) { c = new UltraGridColumn(dc.Name) { Band_ = Band, Index_ = list.Count }; list.Add(c); }
            c.Attach(dc); return c;
        }
        public UltraGridColumn Insert(int index, string key) { var c = Add(key); list.Remove(c); list.Insert(Math.Min(index, list.Count), c); c.Header.VisiblePosition = index; return c; }
        public void Remove(string key) { var c = list.FirstOrDefault(x => x.Key == key); if (c != null) { list.Remove(c); c.Column?.DataGridView?.Columns.Remove(c.Column); } }
        public IEnumerator<UltraGridColumn> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ColumnHeader
    {
        private readonly UltraGridColumn col;
        private string caption; private int pos = -1;
        internal ColumnHeader(UltraGridColumn c) { col = c; }
        public string Caption { get => col.Column?.HeaderText ?? caption ?? col.Key; set { caption = value; if (col.Column != null) col.Column.HeaderText = value; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool Fixed { get => col.Column?.Frozen ?? false; set { if (col.Column != null) col.Column.Frozen = value; } }
        public int VisiblePosition { get => col.Column?.DisplayIndex ?? pos; set { pos = value; if (col.Column != null && col.Column.DataGridView != null && value >= 0 && value < col.Column.DataGridView.Columns.Count) col.Column.DisplayIndex = value; } }
        public string ToolTipText { get => col.Column?.ToolTipText; set { if (col.Column != null) col.Column.ToolTipText = value; } }
        public UltraGridColumn Column => col;
        public UltraGridBand Band => col.Band;
        public bool Selected { get; set; }
        public HeaderCheckBoxVisibility CheckBoxVisibility { get; set; }
        internal void Apply() { if (caption != null) col.Column.HeaderText = caption; if (pos >= 0 && pos < col.Column.DataGridView.Columns.Count) col.Column.DisplayIndex = pos; }
    }

    public class UltraGridColumn : Infragistics.Shared.ISelectableItem
    {
        internal DataGridViewColumn Column; internal UltraGridBand Band_; internal int Index_;
        private bool hidden; private int width = -1;
        public UltraGridColumn() { Header = new ColumnHeader(this); }
        public UltraGridColumn(string key) : this() { Key = key; }
        internal void Attach(DataGridViewColumn dc)
        {
            Column = dc; Header.Apply(); if (hidden) dc.Visible = false; if (width >= 0) dc.Width = Math.Max(width, dc.MinimumWidth);
            if (!string.IsNullOrEmpty(Format)) dc.DefaultCellStyle.Format = Format;
        }
        public string Key { get; set; }
        public int Index => Column?.Index ?? Index_;
        public ColumnHeader Header { get; }
        public UltraGridBand Band => Band_;
        public bool Hidden { get => Column != null ? !Column.Visible : hidden; set { hidden = value; if (Column != null) Column.Visible = !value; } }
        public int Width { get => Column?.Width ?? Math.Max(width, 0); set { width = value; if (Column != null) Column.Width = Math.Max(value, Column.MinimumWidth); } }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public int MaxLength { get; set; }
        private string format;
        public string Format { get => format; set { format = value; if (Column != null) Column.DefaultCellStyle.Format = value; } }
        public Activation CellActivation { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public ColumnStyle Style { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public IValueList ValueList { get; set; }
        public object EditorComponent { get; set; }
        public EmbeddableEditorBase Editor { get; set; }
        public bool TabStop { get; set; } = true;
        public object Tag { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public DefaultableBoolean AllowRowSummaries { get; set; }
        public ExcludeFromColumnChooser ExcludeFromColumnChooser { get; set; }
        public MergedCellStyle MergedCellStyle { get; set; }
        public FilterOperatorLocation FilterOperatorLocation { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorDropDownItems FilterOperatorDropDownItems { get; set; }
        public DefaultableBoolean FilterClearButtonVisible { get; set; }
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public bool VertScrollBar { get; set; }
        public bool LockedWidth { get; set; }
        public bool HasCellAppearance => !CellAppearance.BackColor.IsEmpty || !CellAppearance.ForeColor.IsEmpty;
        public string NullText { get; set; }
        public bool IsGroupByColumn { get; set; }
        private Type dataType;
        public Type DataType { get => dataType ?? Column?.ValueType ?? typeof(string); set => dataType = value; }
        public SortIndicator SortIndicator
        {
            get => Band?.SortedColumns.Contains(this) == true ? (sortDesc ? SortIndicator.Descending : SortIndicator.Ascending) : SortIndicator.None;
            set
            {
                if (Band == null) return;
                if (value == SortIndicator.Ascending || value == SortIndicator.Descending) { sortDesc = value == SortIndicator.Descending; if (!Band.SortedColumns.Contains(this)) Band.SortedColumns.AddCol(this); Band.ApplyView(); }
                else if (Band.SortedColumns.Contains(this)) Band.SortedColumns.Remove(this);
            }
        }
        internal bool sortDesc;
        private CheckState headerChecked;
        // The header box follows the column's cells, as with the real grid's default synchronization.
        public CheckState GetHeaderCheckedState(RowsCollection rows)
        {
            var v = rows.GetAllNonGroupByRows().Select(r => r.Cells[this].Value is bool b && b).ToList();
            return !v.Contains(true) ? headerChecked : v.Contains(false) ? CheckState.Indeterminate : CheckState.Checked;
        }
        public int CalculateAutoResizeWidth(PerformAutoSizeType type, bool includeHeader) => Column == null ? Width : Column.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, true);
        public bool Selected { get => Column?.Selected ?? false; set { if (Column != null) Column.Selected = value; } }
        public override string ToString() => Key;
    }

    public class SortedColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        private readonly UltraGridBand band;
        internal SortedColumnsCollection(UltraGridBand b) { band = b; }
        internal void AddCol(UltraGridColumn c) => list.Add(c);
        public int Count => list.Count;
        public UltraGridColumn this[int i] => list[i];
        public UltraGridColumn this[string key] => list.FirstOrDefault(c => c.Key == key);
        public bool Contains(UltraGridColumn c) => list.Contains(c);
        public bool Exists(string key) => list.Any(c => c.Key == key);
        public int Add(string key, bool descending) => Add(band.Columns[key], descending, false);
        public int Add(string key, bool descending, bool groupBy) => Add(band.Columns[key], descending, groupBy);
        public int Add(UltraGridColumn c, bool descending) => Add(c, descending, false);
        public int Add(UltraGridColumn c, bool descending, bool groupBy)
        {
            c.sortDesc = descending; c.IsGroupByColumn = groupBy; if (!list.Contains(c)) list.Add(c); band.ApplyView(); return list.IndexOf(c);
        }
        public void Remove(UltraGridColumn c) { list.Remove(c); band.ApplyView(); }
        public void Remove(string key) => Remove(this[key]);
        public void Clear() { list.Clear(); band.ApplyView(); }
        public void RefreshSort(bool regroup) => band.ApplyView();
        public void CopyFrom(SortedColumnsCollection other) { list.Clear(); foreach (var c in other) if (band.Columns.Exists(c.Key)) { var t = band.Columns[c.Key]; t.sortDesc = c.sortDesc; list.Add(t); } band.ApplyView(); }
        public IEnumerator<UltraGridColumn> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FilterCondition
    {
        public FilterCondition() { }
        public FilterCondition(FilterComparisionOperator op, object value) { ComparisionOperator = op; CompareValue = value; }
        public FilterCondition(UltraGridColumn column, FilterComparisionOperator op, object value) : this(op, value) { Column = column; }
        public UltraGridColumn Column { get; set; }
        public FilterComparisionOperator ComparisionOperator { get; set; }
        public object CompareValue { get; set; }
        internal string ToRowFilter(string key)
        {
            string v = Convert.ToString(CompareValue).Replace("'", "''"), col = "[" + key + "]";
            switch (ComparisionOperator)
            {
                case FilterComparisionOperator.NotEquals: return $"{col} <> '{v}'";
                case FilterComparisionOperator.LessThan: return $"{col} < '{v}'";
                case FilterComparisionOperator.LessThanOrEqualTo: return $"{col} <= '{v}'";
                case FilterComparisionOperator.GreaterThan: return $"{col} > '{v}'";
                case FilterComparisionOperator.GreaterThanOrEqualTo: return $"{col} >= '{v}'";
                case FilterComparisionOperator.Like: return $"Convert({col}, 'System.String') LIKE '{v.Replace('*', '%')}'";
                case FilterComparisionOperator.NotLike: return $"NOT Convert({col}, 'System.String') LIKE '{v.Replace('*', '%')}'";
                case FilterComparisionOperator.StartsWith: return $"Convert({col}, 'System.String') LIKE '{v}%'";
                case FilterComparisionOperator.Contains: return $"Convert({col}, 'System.String') LIKE '%{v}%'";
                default: return $"{col} = '{v}'";
            }
        }
    }
    // Changing a column's conditions re-applies the band's row filter to the bound view.
    public class FilterConditionsCollection : List<FilterCondition>
    {
        internal UltraGridBand Band;
        public new FilterCondition Add(FilterCondition c) { base.Add(c); Band?.ApplyView(); return c; }
        public FilterCondition Add(FilterComparisionOperator op, object value) => Add(new FilterCondition(op, value));
        public new void Clear() { base.Clear(); Band?.ApplyView(); }
    }
    public class ColumnFilter
    {
        internal ColumnFilter(UltraGridColumn c, UltraGridBand b) { Column = c; FilterConditions.Band = b; }
        public UltraGridColumn Column { get; }
        public FilterConditionsCollection FilterConditions { get; } = new FilterConditionsCollection();
        public FilterLogicalOperator LogicalOperator { get; set; }
    }
    public class ColumnFiltersCollection : IEnumerable<ColumnFilter>
    {
        private readonly Dictionary<string, ColumnFilter> map = new Dictionary<string, ColumnFilter>(StringComparer.OrdinalIgnoreCase);
        private readonly UltraGridBand band;
        internal ColumnFiltersCollection(UltraGridBand b) { band = b; }
        public ColumnFilter this[string key] { get { if (!map.TryGetValue(key, out var f)) map[key] = f = new ColumnFilter(band.Columns.Exists(key) ? band.Columns[key] : new UltraGridColumn(key), band); return f; } }
        public ColumnFilter this[UltraGridColumn c] => this[c.Key];
        public int Count => map.Count;
        public void ClearAllFilters() { map.Clear(); band.ApplyView(); }
        public void CopyFrom(ColumnFiltersCollection other) { map.Clear(); foreach (var f in other) { var t = this[f.Column.Key]; t.LogicalOperator = f.LogicalOperator; t.FilterConditions.AddRange(f.FilterConditions); } band.ApplyView(); }
        internal string ToRowFilter() => string.Join(" AND ", map.Values.Where(f => f.FilterConditions.Count > 0).Select(f => "(" + string.Join(f.LogicalOperator == FilterLogicalOperator.Or ? " OR " : " AND ", f.FilterConditions.Select(c => c.ToRowFilter(f.Column.Key))) + ")"));
        public IEnumerator<ColumnFilter> GetEnumerator() => map.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SummarySettings
    {
        internal UltraGridBand Band;
        public string Key { get; set; }
        public SummaryType SummaryType { get; set; }
        public UltraGridColumn SourceColumn { get; set; }
        public string DisplayFormat { get; set; }
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        internal object Compute(IEnumerable<UltraGridRow> rows)
        {
            var vals = rows.Select(r => r.Cells[SourceColumn.Key].Value).Where(v => v != null && v != DBNull.Value).ToList();
            if (SummaryType == SummaryType.Count) return vals.Count;
            var d = vals.Select(v => Convert.ToDecimal(v)).ToList();
            switch (SummaryType)
            {
                case SummaryType.Average: return d.Count == 0 ? 0m : d.Average();
                case SummaryType.Minimum: return d.Count == 0 ? 0m : d.Min();
                case SummaryType.Maximum: return d.Count == 0 ? 0m : d.Max();
                default: return d.Sum();
            }
        }
    }
    public class SummariesCollection : List<SummarySettings>
    {
        private readonly UltraGridBand band;
        internal SummariesCollection(UltraGridBand b) { band = b; }
        public SummarySettings Add(SummaryType type, UltraGridColumn source) => Add(null, type, source);
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn source) { var s = new SummarySettings { Key = key, SummaryType = type, SourceColumn = source, Band = band }; Add(s); return s; }
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn source, SummaryPosition pos) => Add(key, type, source);
        public SummarySettings Add(SummaryType type, UltraGridColumn source, SummaryPosition pos) => Add(null, type, source);
        public bool Exists(string key) => this.Any(s => s.Key == key);
        public SummarySettings this[string key] => this.FirstOrDefault(s => s.Key == key);
    }
    public enum SummaryPosition { Left, Center, Right, UseSummaryPositionColumn }
    public class SummaryValue
    {
        internal SummaryValue(SummarySettings s, IEnumerable<UltraGridRow> rows) { SummarySettings = s; Value = s.Compute(rows); }
        public SummarySettings SummarySettings { get; }
        public object Value { get; }
        public Appearance Appearance => SummarySettings.Appearance;
    }
    public class SummaryValuesCollection : List<SummaryValue>
    {
        public SummaryValue this[string key] => this.FirstOrDefault(v => v.SummarySettings.Key == key);
    }

    public class UltraGridCell : Infragistics.Shared.ISelectableItem
    {
        internal readonly UltraGridRow row; internal readonly UltraGridColumn col;
        internal UltraGridCell(UltraGridRow r, UltraGridColumn c) { row = r; col = c; }
        private DataGridViewCell Cell => row.Row != null && col.Column != null ? row.Row.Cells[col.Column.Index] : null;
        public UltraGridRow Row => row;
        public UltraGridColumn Column => col;
        public UltraGridBand Band => col.Band;
        public object Value
        {
            // An unbound column's cell that was never set holds the column's default cell value, null.
            get => Cell == null ? DBNull.Value : Cell.Value ?? (Cell.OwningColumn.IsDataBound ? DBNull.Value : null);
            set
            {
                var c = Cell; if (c == null) return;
                var grid = row.Grid;
                if (grid != null) { var e = new BeforeCellUpdateEventArgs(this, value); grid.OnBeforeCellUpdate(e); if (e.Cancel) return; }
                if (grid != null) grid.codeSetsValue = true;
                try { c.Value = value ?? DBNull.Value; } finally { if (grid != null) grid.codeSetsValue = false; }
                grid?.OnAfterCellUpdate(new CellEventArgs(this));
            }
        }
        public object OriginalValue => Value;
        public string Text => Cell?.FormattedValue?.ToString() ?? Convert.ToString(Cell?.Value);
        public Activation Activation
        {
            get => Cell?.ReadOnly == true ? Activation.NoEdit : Activation.AllowEdit;
            set { var c = Cell; if (c != null) c.ReadOnly = value != Activation.AllowEdit; }
        }
        private Appearance appearance;
        public Appearance Appearance { get => appearance ?? (appearance = new CellAppearance(this)); set { appearance = value; Apply(value); } }
        internal void Apply(AppearanceBase a)
        {
            var c = Cell; if (c == null || a == null) return;
            if (!a.BackColor.IsEmpty) c.Style.BackColor = a.BackColor;
            if (!a.ForeColor.IsEmpty) c.Style.ForeColor = a.ForeColor;
        }
        public IValueList ValueList { get; set; }
        public object EditorComponent { get; set; }
        public EmbeddableEditorBase Editor => EditorResolved;
        public EmbeddableEditorBase EditorResolved => new EmbeddableEditorBase { Host = row.Grid?.View.EditingControl };
        public ColumnStyle Style { get; set; }
        public object Tag { get; set; }
        public bool IgnoreRowColActivation { get; set; }
        public bool HasAppearance => appearance != null;
        public bool Hidden { get => !(Cell?.Visible ?? true); set { } }
        public string ToolTipText { get => Cell?.ToolTipText; set { if (Cell != null) Cell.ToolTipText = value; } }
        public bool Selected { get => Cell?.Selected ?? false; set { if (Cell != null) Cell.Selected = value; } }
        public bool Activated => row.Grid?.View.CurrentCell == Cell;
        public bool DroppedDown { get => (row.Grid?.View.EditingControl as ComboBox)?.DroppedDown ?? false; set { if (row.Grid?.View.EditingControl is ComboBox c) c.DroppedDown = value; } }
        public int SelStart { get => (row.Grid?.View.EditingControl as TextBoxBase)?.SelectionStart ?? 0; set { if (row.Grid?.View.EditingControl is TextBoxBase t) t.SelectionStart = value; } }
        public int SelLength { get => (row.Grid?.View.EditingControl as TextBoxBase)?.SelectionLength ?? 0; set { if (row.Grid?.View.EditingControl is TextBoxBase t) t.SelectionLength = value; } }
        public string SelText => (row.Grid?.View.EditingControl as TextBoxBase)?.SelectedText ?? "";
        public void Activate() { var c = Cell; if (c != null && c.Visible) row.Grid.View.CurrentCell = c; }
        public void Refresh() => row.Grid?.View.InvalidateCell(Cell);
        public override string ToString() => Text;
    }
    class CellAppearance : Appearance
    {
        private readonly UltraGridCell cell;
        internal CellAppearance(UltraGridCell c) { cell = c; }
        // Applies colours straight away, as the grid would repaint the cell.
        public new Color BackColor { get => base.BackColor; set { base.BackColor = value; cell.Apply(this); } }
    }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly UltraGridRow row; private readonly Dictionary<UltraGridColumn, UltraGridCell> cache = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal CellsCollection(UltraGridRow r) { row = r; }
        private UltraGridCell Get(UltraGridColumn c) { if (!cache.TryGetValue(c, out var cell)) cache[c] = cell = new UltraGridCell(row, c); return cell; }
        public UltraGridCell this[int index] => Get(row.Band.Columns[index]);
        public UltraGridCell this[string key] => Get(row.Band.Columns[key]);
        public UltraGridCell this[UltraGridColumn col] => Get(col);
        public int Count => row.Band.Columns.Count;
        public bool Exists(string key) => row.Band.Columns.Exists(key);
        public IEnumerator<UltraGridCell> GetEnumerator() => row.Band.Columns.Select(Get).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridRow : Infragistics.Shared.ISelectableItem
    {
        internal DataGridViewRow Row; internal UltraGridBase Grid; internal UltraGridBand band;
        internal UltraGridRow(UltraGridBase grid, DataGridViewRow r, UltraGridBand b) { Grid = grid; Row = r; band = b; Cells = new CellsCollection(this); }
        public CellsCollection Cells { get; }
        public UltraGridBand Band => band;
        public int Index => Row?.Index ?? -1;
        public int ListIndex => Row?.DataBoundItem is DataRowView drv ? drv.DataView.Table.Rows.IndexOf(drv.Row) : Index;
        public bool Hidden { get => Row != null && !Row.Visible; set { if (Row != null) { Grid.View.CurrencyManagerSuspend(() => Row.Visible = !value); } } }
        public bool Selected { get => Row?.Selected ?? false; set { if (Row != null) Row.Selected = value; } }
        public bool Expanded { get; set; } = true;
        public int Height { get => Row?.Height ?? 0; set { if (Row != null) Row.Height = value; } }
        public string Description { get; set; }
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        private Appearance appearance;
        public Appearance Appearance { get => appearance ?? (appearance = new RowAppearance(this)); set { appearance = value; ApplyAppearance(value); } }
        internal void ApplyAppearance(AppearanceBase a)
        {
            if (Row == null || a == null) return;
            if (!a.BackColor.IsEmpty) Row.DefaultCellStyle.BackColor = a.BackColor;
            if (!a.ForeColor.IsEmpty) Row.DefaultCellStyle.ForeColor = a.ForeColor;
        }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public bool HasCellAppearance => !CellAppearance.BackColor.IsEmpty || !CellAppearance.ForeColor.IsEmpty;
        public Activation Activation { get => Row?.ReadOnly == true ? Activation.NoEdit : Activation.AllowEdit; set { if (Row != null) Row.ReadOnly = value != Activation.AllowEdit; } }
        public object GetCellValue(UltraGridColumn c) => Cells[c].Value;
        public object GetCellValue(string key) => Cells[key].Value;
        public void Activate() { if (Row != null && Grid != null) { var c = Row.Cells.Cast<DataGridViewCell>().FirstOrDefault(x => x.Visible); if (c != null) Grid.View.CurrentCell = c; } }
        public bool Delete() => Delete(true);
        public bool Delete(bool displayPrompt) { if (Row == null || Row.IsNewRow) return false; Grid.View.Rows.Remove(Row); return true; }
        public bool Update() { Grid?.View.EndEdit(); (Row?.DataBoundItem as DataRowView)?.EndEdit(); return true; }
        public void Refresh() { if (Row != null && Row.Index >= 0) Grid.View.InvalidateRow(Row.Index); }
        public void Refresh(RefreshRow action) => Refresh();
    }
    class RowAppearance : Appearance
    {
        private readonly UltraGridRow row;
        internal RowAppearance(UltraGridRow r) { row = r; }
        public new Color BackColor { get => base.BackColor; set { base.BackColor = value; row.ApplyAppearance(this); } }
        public new Color ForeColor { get => base.ForeColor; set { base.ForeColor = value; row.ApplyAppearance(this); } }
    }
    public enum SiblingRow { First, Last, Next, Previous }
    public enum ChildRow { First, Last }
    public enum RefreshRow { FireInitializeRow, ReloadData, RefreshDisplay }
    public class ChildBandsCollection : List<UltraGridChildBand> { }
    public class UltraGridChildBand { public RowsCollection Rows { get; } = new RowsCollection(); public UltraGridBand Band { get; set; } }

    public class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGridBase g, UltraGridBand b) : base(g, null, b) { }
        public object Value { get; set; }
        public UltraGridColumn Column { get; set; }
        public RowsCollection Rows { get; } = new RowsCollection();
    }
    public class UltraGridFilterRow : UltraGridRow
    {
        internal UltraGridFilterRow(UltraGridBase g, UltraGridBand b) : base(g, null, b) { }
    }
    public class UltraGridSummaryRow : UltraGridRow
    {
        internal UltraGridSummaryRow(UltraGridBase g, UltraGridBand b) : base(g, null, b) { }
    }

    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        internal UltraGridBase Grid;
        private readonly Dictionary<DataGridViewRow, UltraGridRow> cache = new Dictionary<DataGridViewRow, UltraGridRow>();
        internal RowsCollection() { }
        internal RowsCollection(UltraGridBase g) { Grid = g; }
        internal UltraGridRow Wrap(DataGridViewRow r)
        {
            if (r == null) return null;
            if (!cache.TryGetValue(r, out var u)) cache[r] = u = new UltraGridRow(Grid, r, Grid.DisplayLayout.Bands[0]);
            return u;
        }
        internal void Reset() => cache.Clear();
        private IEnumerable<DataGridViewRow> Data => Grid == null ? Enumerable.Empty<DataGridViewRow>() : Grid.View.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow);
        public int Count => Data.Count();
        public UltraGridRow this[int index] => Wrap(Data.ElementAt(index));
        public UltraGridBand Band => Grid?.DisplayLayout.Bands[0];
        public UltraGridRow GetRowAtVisibleIndex(int index) => Wrap(Data.Where(r => r.Visible).ElementAtOrDefault(index));
        public UltraGridRow GetRowWithListIndex(int listIndex) => this.FirstOrDefault(r => r.ListIndex == listIndex);
        public UltraGridRow[] GetAllNonGroupByRows() => this.ToArray();
        public int IndexOf(UltraGridRow row) => row?.Index ?? -1;
        public void Refresh(RefreshRow action) => Grid?.View.Invalidate();
        public void Refresh(RefreshRow action, bool recursive) => Refresh(action);
        public UltraGridFilterRow FilterRow => new UltraGridFilterRow(Grid, Band);
        public SummaryValuesCollection SummaryValues
        {
            get { var s = new SummaryValuesCollection(); if (Band != null) foreach (var ss in Band.Summaries) s.Add(new SummaryValue(ss, this)); return s; }
        }
        public IEnumerator<UltraGridRow> GetEnumerator() => Data.Select(Wrap).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public enum GridRowType { DataRow, GroupByRow }

    public class SelectedRowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly UltraGridBase g; internal SelectedRowsCollection(UltraGridBase grid) { g = grid; }
        private List<UltraGridRow> Items => g.View.SelectedRows.Cast<DataGridViewRow>().OrderBy(r => r.Index).Select(g.Rows.Wrap).ToList();
        public int Count => g.View.SelectedRows.Count;
        public UltraGridRow this[int i] => Items[i];
        public void Clear() => g.View.ClearSelection();
        public void Add(UltraGridRow r) { if (r?.Row != null) r.Row.Selected = true; }
        public void AddRange(UltraGridRow[] rows) { foreach (var r in rows) Add(r); }
        public void Remove(UltraGridRow r) { if (r?.Row != null) r.Row.Selected = false; }
        public bool Contains(UltraGridRow r) => r?.Row?.Selected == true;
        public UltraGridRow[] All => Items.ToArray();
        public IEnumerator<UltraGridRow> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class SelectedCellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly UltraGridBase g; internal SelectedCellsCollection(UltraGridBase grid) { g = grid; }
        private List<UltraGridCell> Items => g.View.SelectedCells.Cast<DataGridViewCell>().Select(c => g.Rows.Wrap(g.View.Rows[c.RowIndex]).Cells[g.View.Columns[c.ColumnIndex].Name]).ToList();
        public int Count => g.View.SelectedCells.Count;
        public UltraGridCell this[int i] => Items[i];
        public void Clear() => g.View.ClearSelection();
        public IEnumerator<UltraGridCell> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
    public class SelectedColsCollection : List<ColumnHeader> { }
    public class Selected
    {
        internal Selected(UltraGridBase g) { Rows = new SelectedRowsCollection(g); Cells = new SelectedCellsCollection(g); }
        public SelectedRowsCollection Rows { get; }
        public SelectedCellsCollection Cells { get; }
        public SelectedColsCollection Columns { get; } = new SelectedColsCollection();
    }

    static class ViewExt
    {
        // Row visibility can't change on the current row while a currency manager holds it.
        public static void CurrencyManagerSuspend(this DataGridView v, Action a)
        {
            var cm = v.DataSource != null && v.BindingContext != null ? (CurrencyManager)v.BindingContext[v.DataSource, v.DataMember] : null;
            cm?.SuspendBinding(); try { a(); } finally { cm?.ResumeBinding(); }
        }
    }

    public class UltraGridBase : Control, ISupportInitialize
    {
        // The WinForms view, which leaves a cell whose column went from the bound table (the table rebuilt under the
        // active cell) without the cell's leave event, as the grid does: Mono's would fail on that column.
        internal class GridView : DataGridView { protected override void OnCellLeave(DataGridViewCellEventArgs e) { if (e.ColumnIndex >= 0) base.OnCellLeave(e); } }
        internal readonly DataGridView View = new GridView
        {
            Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false,
            SelectionMode = DataGridViewSelectionMode.FullRowSelect, BackgroundColor = SystemColors.Window,
        };
        private object dataSource; private string dataMember = "";
        public UltraGridBase()
        {
            DisplayLayout = new UltraGridLayout { Grid = this };
            Rows = new RowsCollection(this); Selected = new Selected(this);
            Controls.Add(View);
            View.DataBindingComplete += (s, e) => OnBound();
            View.CellFormatting += (s, e) => { };
            View.CurrentCellChanged += (s, e) => { OnAfterRowActivate(EventArgs.Empty); if (View.CurrentCell != null) OnAfterCellActivate(EventArgs.Empty); };   // a cell is activated, not the grid left without one
            View.SelectionChanged += (s, e) => OnAfterSelectChange(new AfterSelectChangeEventArgs(typeof(UltraGridRow)));
            View.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0) { var r = Rows.Wrap(View.Rows[e.RowIndex]); OnDoubleClickRow(new DoubleClickRowEventArgs(r)); if (e.ColumnIndex >= 0) OnDoubleClickCell(new DoubleClickCellEventArgs(r.Cells[View.Columns[e.ColumnIndex].Name])); } };
            View.CellClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0) OnClickCell(new ClickCellEventArgs(Rows.Wrap(View.Rows[e.RowIndex]).Cells[View.Columns[e.ColumnIndex].Name])); };
            View.CellContentClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && View.Columns[e.ColumnIndex] is DataGridViewButtonColumn) OnClickCellButton(new CellEventArgs(Rows.Wrap(View.Rows[e.RowIndex]).Cells[View.Columns[e.ColumnIndex].Name])); };
            // CellChange is the user's edit; a value the code sets raises none.
            View.CellValueChanged += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && !codeSetsValue) OnCellChange(new CellEventArgs(Rows.Wrap(View.Rows[e.RowIndex]).Cells[View.Columns[e.ColumnIndex].Name])); };
            View.CellEndEdit += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0) { var c = Rows.Wrap(View.Rows[e.RowIndex]).Cells[View.Columns[e.ColumnIndex].Name]; OnAfterCellUpdate(new CellEventArgs(c)); OnAfterExitEditMode(EventArgs.Empty); } };
            View.CellBeginEdit += (s, e) => { var a = new CancelEventArgs(); OnBeforeEnterEditMode(a); e.Cancel = a.Cancel; if (!a.Cancel) OnAfterEnterEditMode(EventArgs.Empty); };
            View.RowValidated += (s, e) => { if (e.RowIndex >= 0 && e.RowIndex < View.RowCount) OnAfterRowUpdate(new RowEventArgs(Rows.Wrap(View.Rows[e.RowIndex]))); };
            View.KeyDown += (s, e) => OnKeyDown(e);
            View.KeyPress += (s, e) => OnKeyPress(e);
            View.KeyUp += (s, e) => OnKeyUp(e);
            View.MouseDown += (s, e) => OnMouseDown(e);
            View.MouseUp += (s, e) => OnMouseUp(e);
            View.MouseClick += (s, e) => OnMouseClick(e);
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.Click += (s, e) => OnClick(e);
            View.Enter += (s, e) => OnEnter(e);
            View.Leave += (s, e) => OnLeave(e);
            View.Sorted += (s, e) => OnAfterSortChange(new BandEventArgs(DisplayLayout.Bands[0]));
            View.DataError += (s, e) => { var a = new ErrorEventArgs(e.Exception); OnError(a); e.ThrowException = false; };
        }
        // Sorting and filtering work on the view the grid is bound to (its own DataView over a table).
        internal DataView CurrentView => View.DataSource as DataView ?? (dataSource as BindingSource)?.List as DataView;
        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows { get; }
        public Selected Selected { get; }
        public object DataSource { get => dataSource; set => SetDataBinding(value, dataMember); }
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; if (dataSource != null) SetDataBinding(dataSource, dataMember); } }
        public void SetDataBinding(object dataSource, string dataMember) => SetDataBinding(dataSource, dataMember, false);
        public void SetDataBinding(object dataSource, string dataMember, bool hideNewColumns) => SetDataBinding(dataSource, dataMember, hideNewColumns, false);
        public void SetDataBinding(object dataSource, string dataMember, bool hideNewColumns, bool hideNewBands)
        {
            this.dataSource = dataSource; this.dataMember = dataMember ?? "";
            foreach (var b in DisplayLayout.Bands) b.Columns.Clear();
            Rows.Reset();
            if (dataSource is DataSet ds && string.IsNullOrEmpty(this.dataMember) && ds.Tables.Count > 0) this.dataMember = ds.Tables[0].TableName;
            var table = dataSource as DataTable ?? (dataSource as DataSet)?.Tables[this.dataMember];
            View.DataSource = null; layoutDone = false;
            View.DataMember = table != null ? "" : this.dataMember;
            View.DataSource = table != null ? new DataView(table) : dataSource;
            if (!layoutDone) OnBound();
        }
        private bool binding, layoutDone;
        // InitializeLayout runs once per data source, as soon as the view has made its columns (a grid that isn't on a
        // form yet makes them later); InitializeRow runs for the rows of each (re)binding.
        private void OnBound()
        {
            if (binding) return; binding = true;
            try
            {
                var band = DisplayLayout.Bands[0];
                foreach (DataGridViewColumn c in View.Columns) band.Columns.Attach(c);
                Rows.Reset();
                bool first = !layoutDone && (View.ColumnCount > 0 || dataSource == null);
                if (first) { layoutDone = true; OnInitializeLayout(new InitializeLayoutEventArgs(DisplayLayout)); ApplyOverride(); }
                if (layoutDone) foreach (var r in Rows) OnInitializeRow(new InitializeRowEventArgs(r, !first));
            }
            finally { binding = false; }
        }
        private void ApplyOverride()
        {
            var o = DisplayLayout.Override;
            View.ReadOnly = o.AllowUpdate == DefaultableBoolean.False || o.CellClickAction == CellClickAction.RowSelect;
            View.RowHeadersVisible = o.RowSelectors == DefaultableBoolean.True;
            View.MultiSelect = o.SelectTypeRow != SelectType.Single && o.SelectTypeRow != SelectType.None;
            View.SelectionMode = o.CellClickAction == CellClickAction.CellSelect || o.CellClickAction == CellClickAction.Edit || o.CellClickAction == CellClickAction.EditAndSelectText ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
            View.AllowUserToAddRows = o.AllowAddNew != AllowAddNew.Default && o.AllowAddNew != AllowAddNew.No;
            View.AllowUserToDeleteRows = o.AllowDelete == DefaultableBoolean.True;
            // (WinForms refuses Fill while a column is frozen; the columns then keep their widths.)
            if (DisplayLayout.AutoFitStyle != AutoFitStyle.None && !View.Columns.Cast<DataGridViewColumn>().Any(x => x.Frozen)) View.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            foreach (var c in DisplayLayout.Bands[0].Columns) if (c.Column != null)
            {
                if (c.CellActivation != Activation.AllowEdit) c.Column.ReadOnly = true;
                if (!c.CellAppearance.BackColor.IsEmpty) c.Column.DefaultCellStyle.BackColor = c.CellAppearance.BackColor;
                if (!c.CellAppearance.ForeColor.IsEmpty) c.Column.DefaultCellStyle.ForeColor = c.CellAppearance.ForeColor;
                if (c.CellAppearance.TextHAlign == HAlign.Right) c.Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                else if (c.CellAppearance.TextHAlign == HAlign.Center) c.Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            }
        }
        public UltraGridRow ActiveRow
        {
            get => Rows.Wrap(View.CurrentRow != null && !View.CurrentRow.IsNewRow ? View.CurrentRow : null);
            set { if (value == null) View.CurrentCell = null; else value.Activate(); }
        }
        public UltraGridCell ActiveCell
        {
            get { var c = View.CurrentCell; return c == null || c.RowIndex < 0 ? null : Rows.Wrap(View.Rows[c.RowIndex]).Cells[View.Columns[c.ColumnIndex].Name]; }
            set { if (value == null) View.CurrentCell = null; else value.Activate(); }
        }
        public RowScrollRegion ActiveRowScrollRegion => new RowScrollRegion { Grid = this };
        public UltraGridState CurrentState
        {
            get
            {
                var s = UltraGridState.None; if (View.CurrentCell != null) s |= UltraGridState.Cell | UltraGridState.Row;
                if (View.IsCurrentCellInEditMode) s |= UltraGridState.InEdit;
                if (View.CurrentCell != null && View.CurrentCell.RowIndex == View.RowCount - 1) s |= UltraGridState.RowLast;
                if (View.CurrentCell != null && View.CurrentCell.RowIndex == 0) s |= UltraGridState.RowFirst;
                return s;
            }
        }
        public bool PerformAction(UltraGridAction action) => PerformAction(action, false, false);
        public bool PerformAction(UltraGridAction action, bool shift, bool control)
        {
            switch (action)
            {
                case UltraGridAction.EnterEditMode: return View.BeginEdit(true);
                case UltraGridAction.ExitEditMode: case UltraGridAction.CommitRow: return View.EndEdit();
                case UltraGridAction.UndoCell: return View.CancelEdit();
                case UltraGridAction.DeactivateCell: View.EndEdit(); View.CurrentCell = null; return true;
                case UltraGridAction.NextCell: case UltraGridAction.NextCellByTab: return Move(0, 1);
                case UltraGridAction.PrevCell: case UltraGridAction.PrevCellByTab: return Move(0, -1);
                case UltraGridAction.NextRow: case UltraGridAction.BelowCell: return Move(1, 0);
                case UltraGridAction.PrevRow: case UltraGridAction.AboveCell: return Move(-1, 0);
                case UltraGridAction.FirstRowInBand: return View.RowCount > 0 && Move(-View.CurrentCellAddress.Y, 0);
                case UltraGridAction.LastRowInBand: return Move(View.RowCount - 1 - View.CurrentCellAddress.Y, 0);
                case UltraGridAction.ToggleCheckbox: if (View.CurrentCell?.Value is bool b) View.CurrentCell.Value = !b; return true;
            }
            return false;
        }
        private bool Move(int dr, int dc)
        {
            var c = View.CurrentCell; if (c == null) return false;
            int r = c.RowIndex + dr, col = c.ColumnIndex + dc;
            while (col >= 0 && col < View.ColumnCount && !View.Columns[col].Visible) col += dc == 0 ? 1 : Math.Sign(dc);
            if (r < 0 || r >= View.RowCount || col < 0 || col >= View.ColumnCount) return false;
            View.CurrentCell = View.Rows[r].Cells[col]; return true;
        }
        public void BeginUpdate() => View.SuspendLayout();
        public void EndUpdate() { View.ResumeLayout(); View.Invalidate(); }
        public void EndUpdate(bool invalidate) => EndUpdate();
        public void BeginInit() { }
        public void EndInit() { }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public string StyleSetName { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public UIElement UIElement => new UIElement { Control = this };
        public string Caption { get; set; }
        public Infragistics.Win.Printing.UltraPrintDocument PrintDocument { get; set; }
        public void Print() { }
        public void ExportToExcel(string path) { }

        public event InitializeLayoutEventHandler InitializeLayout;
        public event InitializeRowEventHandler InitializeRow;
        public event EventHandler AfterRowActivate, AfterCellActivate, AfterExitEditMode, AfterEnterEditMode;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event DoubleClickCellEventHandler DoubleClickCell;
        public event ClickCellEventHandler ClickCell;
        public event CellEventHandler ClickCellButton, CellChange, AfterCellUpdate;
        public event BeforeCellUpdateEventHandler BeforeCellUpdate;
        public event CancelEventHandler BeforeEnterEditMode, BeforeRowDeactivate, BeforeCellDeactivate;
        public event RowEventHandler BeforeRowActivate;
        public event UIElementEventHandler MouseEnterElement, MouseLeaveElement;
        public event BeforeExitEditModeEventHandler BeforeExitEditMode;
        public event RowEventHandler AfterRowUpdate;
        public event BandEventHandler AfterSortChange;
        public event AfterColPosChangedEventHandler AfterColPosChanged;
        public event ErrorEventHandler Error;
        public event AfterRowFilterChangedEventHandler AfterRowFilterChanged;
        public event FilterRowEventHandler FilterRow;

        protected virtual void OnInitializeLayout(InitializeLayoutEventArgs e) => InitializeLayout?.Invoke(this, e);
        protected virtual void OnInitializeRow(InitializeRowEventArgs e) => InitializeRow?.Invoke(this, e);
        protected virtual void OnAfterRowActivate(EventArgs e) => AfterRowActivate?.Invoke(this, e);
        protected virtual void OnAfterCellActivate(EventArgs e) => AfterCellActivate?.Invoke(this, e);
        protected virtual void OnAfterSelectChange(AfterSelectChangeEventArgs e) => AfterSelectChange?.Invoke(this, e);
        protected virtual void OnDoubleClickRow(DoubleClickRowEventArgs e) => DoubleClickRow?.Invoke(this, e);
        protected virtual void OnDoubleClickCell(DoubleClickCellEventArgs e) => DoubleClickCell?.Invoke(this, e);
        protected virtual void OnClickCell(ClickCellEventArgs e) => ClickCell?.Invoke(this, e);
        protected virtual void OnClickCellButton(CellEventArgs e) => ClickCellButton?.Invoke(this, e);
        protected virtual void OnCellChange(CellEventArgs e) => CellChange?.Invoke(this, e);
        internal bool codeSetsValue;
        internal protected virtual void OnAfterCellUpdate(CellEventArgs e) => AfterCellUpdate?.Invoke(this, e);
        internal protected virtual void OnBeforeCellUpdate(BeforeCellUpdateEventArgs e) => BeforeCellUpdate?.Invoke(this, e);
        protected virtual void OnBeforeEnterEditMode(CancelEventArgs e) => BeforeEnterEditMode?.Invoke(this, e);
        protected virtual void OnAfterEnterEditMode(EventArgs e) => AfterEnterEditMode?.Invoke(this, e);
        protected virtual void OnAfterExitEditMode(EventArgs e) => AfterExitEditMode?.Invoke(this, e);
        protected virtual void OnAfterRowUpdate(RowEventArgs e) => AfterRowUpdate?.Invoke(this, e);
        protected virtual void OnAfterSortChange(BandEventArgs e) => AfterSortChange?.Invoke(this, e);
        protected virtual void OnError(ErrorEventArgs e) => Error?.Invoke(this, e);
    }
    public enum UpdateMode { OnRowChange, OnCellChange, OnUpdate, OnRowChangeOrLostFocus, OnCellChangeOrLostFocus }

    public class UltraGrid : UltraGridBase
    {
        public UltraGrid() { }
    }

    // Combo: a text box with a drop-down list of the bound rows (WinForms ComboBox); the layout object still
    // describes the columns of the drop-down.
    public class UltraDropDownBase : UltraGridBase
    {
        private string display = "", valueMember = "";
        // Members named after the rows were bound take effect at once.
        public string DisplayMember { get => display; set { if (display != value) { display = value; MembersChanged(); } } }
        public string ValueMember { get => valueMember; set { if (valueMember != value) { valueMember = value; MembersChanged(); } } }
        protected virtual void MembersChanged() { }
        public int DropDownWidth { get; set; }
        public event DropDownEventHandler AfterCloseUp, AfterDropDown;
        public event CancelEventHandler BeforeDropDown;
        protected void RaiseAfterCloseUp() => AfterCloseUp?.Invoke(this, new DropDownEventArgs());
        protected void RaiseAfterDropDown() => AfterDropDown?.Invoke(this, new DropDownEventArgs());
        protected bool RaiseBeforeDropDown() { var e = new CancelEventArgs(); BeforeDropDown?.Invoke(this, e); return !e.Cancel; }
    }
    public class UltraDropDown : UltraDropDownBase, IValueList
    {
        public event RowSelectedEventHandler RowSelected;
        public UltraDropDown() { Visible = false; }
        public UltraGridRow SelectedRow { get => ActiveRow; set => ActiveRow = value; }
        public int SelectedItemIndex { get => ActiveRow?.Index ?? -1; set => ActiveRow = value >= 0 && value < Rows.Count ? Rows[value] : null; }
        public string GetText(int index) => index >= 0 && index < Rows.Count ? Convert.ToString(Rows[index].Cells[DisplayMember].Value) : null;
        public string GetText(object value, ref int index)
        {
            index = -1;
            foreach (var r in Rows) if (Equals(Convert.ToString(r.Cells[ValueMember].Value), Convert.ToString(value))) { index = r.Index; return Convert.ToString(r.Cells[DisplayMember].Value); }
            return null;
        }
    }
    public class CheckedListSettings
    {
        public string CheckStateMember { get; set; }
    }
    public class UltraCombo : UltraDropDownBase, IValueList
    {
        private readonly ComboBox box = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDown };
        private UltraComboStyle style;
        public UltraCombo()
        {
            Controls.Remove(View); Controls.Add(box); Height = box.PreferredHeight;
            // A list-only combo's text changes with its selection (Mono's ComboBox leaves TextChanged out there).
            box.SelectedIndexChanged += (s, e) => { if (box.DropDownStyle == ComboBoxStyle.DropDownList) OnTextChanged(e); OnRowSelected(new RowSelectedEventArgs(SelectedRow)); OnValueChanged(EventArgs.Empty); };
            box.TextChanged += (s, e) => OnTextChanged(e);
            box.DropDown += (s, e) => RaiseAfterDropDown();
            box.DropDownClosed += (s, e) => RaiseAfterCloseUp();
            box.Validating += (s, e) => OnValidating(e);
            box.KeyDown += (s, e) => OnKeyDown(e);
            box.KeyPress += (s, e) => OnKeyPress(e);
            box.KeyUp += (s, e) => OnKeyUp(e);
            box.Enter += (s, e) => OnEnter(e);
            box.Leave += (s, e) => OnLeave(e);
            box.Click += (s, e) => OnClick(e);
            View.DataBindingComplete += (s, e) => Fill();
            View.Visible = false; Controls.Add(View);
        }
        protected override void MembersChanged() { if (Rows.Count > 0) Fill(); }
        private void Fill()
        {
            var items = Rows.Select(r => new ComboItem(r, DisplayMember, ValueMember)).ToArray();
            box.BeginUpdate(); box.Items.Clear(); box.Items.AddRange(items); box.EndUpdate();
        }
        private class ComboItem
        {
            public readonly UltraGridRow Row; private readonly string display; public readonly object Value;
            public ComboItem(UltraGridRow r, string dm, string vm)
            {
                Row = r;
                display = Convert.ToString(string.IsNullOrEmpty(dm) || !r.Band.Columns.Exists(dm) ? (r.Cells.Count > 0 ? r.Cells[0].Value : null) : r.Cells[dm].Value);
                Value = string.IsNullOrEmpty(vm) || !r.Band.Columns.Exists(vm) ? display : r.Cells[vm].Value;
            }
            public override string ToString() => display;
        }
        public UltraComboStyle DropDownStyle { get => style; set { style = value; box.DropDownStyle = value == UltraComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; } }
        public bool LimitToList { get; set; }
        public bool ReadOnly { get => !box.Enabled; set => box.Enabled = !value; }
        public bool AutoSize { get; set; }
        public int MaxLength { get => box.MaxLength; set => box.MaxLength = value; }
        public Appearance Appearance { get; set; } = new Appearance();
        public CheckedListSettings CheckedListSettings { get; } = new CheckedListSettings();
        public ComboBox.ObjectCollection Items => box.Items;
        public bool DroppedDown { get => box.DroppedDown; set => box.DroppedDown = value; }
        public string NullText { get; set; }
        public int NonAutoSizeHeight { get; set; }
        public UltraGridRow SelectedRow
        {
            get => (box.SelectedItem as ComboItem)?.Row;
            set { box.SelectedItem = box.Items.Cast<object>().OfType<ComboItem>().FirstOrDefault(i => i.Row == value); }
        }
        public object Value
        {
            get => box.SelectedItem is ComboItem i ? i.Value : (LimitToList || string.IsNullOrEmpty(box.Text) ? null : box.Text);
            set
            {
                var item = box.Items.Cast<object>().OfType<ComboItem>().FirstOrDefault(i => Convert.ToString(i.Value) == Convert.ToString(value));
                if (item != null) box.SelectedItem = item; else if (box.DropDownStyle == ComboBoxStyle.DropDownList) box.SelectedIndex = -1; else box.Text = Convert.ToString(value);
            }
        }
        public override string Text { get => box.Text; set { var item = box.Items.Cast<object>().OfType<ComboItem>().FirstOrDefault(i => i.ToString() == value); if (item != null) box.SelectedItem = item; else if (box.DropDownStyle == ComboBoxStyle.DropDown) box.Text = value; } }
        public void PerformAction(UltraComboAction action) { if (action == UltraComboAction.Dropdown) box.DroppedDown = true; else if (action == UltraComboAction.CloseDropdown) box.DroppedDown = false; }
        public int SelectionStart { get => box.SelectionStart; set => box.SelectionStart = value; }
        public int SelectionLength { get => box.SelectionLength; set => box.SelectionLength = value; }
        public void SelectAll() => box.SelectAll();
        public new bool Focus() => box.Focus();
        public int SelectedItemIndex { get => box.SelectedIndex; set => box.SelectedIndex = value; }
        public string GetText(int index) => index >= 0 && index < box.Items.Count ? box.Items[index].ToString() : null;
        public string GetText(object value, ref int index) { var v = Convert.ToString(value); index = box.Items.Cast<object>().ToList().FindIndex(i => i is ComboItem c && Convert.ToString(c.Value) == v); return GetText(index); }
        public EmbeddableEditorBase Editor => new EmbeddableEditorBase { Host = box };
        public ButtonsCollection ButtonsRight { get; } = new ButtonsCollection();
        public event RowSelectedEventHandler RowSelected;
        public event EventHandler ValueChanged;
        public event UltraWinEditors.EditorButtonEventHandler EditorButtonClick;
        protected virtual void OnRowSelected(RowSelectedEventArgs e) => RowSelected?.Invoke(this, e);
        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);
    }
    public class ButtonsCollection : List<UltraWinEditors.EditorButton> { }

    // Event arguments and handlers.
    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout l) { Layout = l; }
        public UltraGridLayout Layout { get; }
    }
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow r, bool reInit) { Row = r; ReInitialize = reInit; }
        public UltraGridRow Row { get; }
        public bool ReInitialize { get; }
    }
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);
    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type t) { Type = t; }
        public Type Type { get; }
    }
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public class BeforeSelectChangeEventArgs : CancelEventArgs { public Type Type { get; set; } public Selected NewSelections { get; set; } }
    public delegate void BeforeSelectChangeEventHandler(object sender, BeforeSelectChangeEventArgs e);
    public class RowEventArgs : EventArgs { public RowEventArgs(UltraGridRow r) { Row = r; } public UltraGridRow Row { get; } }
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public class CancelableRowEventArgs : CancelEventArgs { public CancelableRowEventArgs(UltraGridRow r) { Row = r; } public UltraGridRow Row { get; } }
    public delegate void CancelableRowEventHandler(object sender, CancelableRowEventArgs e);
    public class DoubleClickRowEventArgs : EventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow r) { Row = r; }
        public UltraGridRow Row { get; }
    }
    public enum RowArea { Cell, RowSelector, Other }
    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);
    public class CellEventArgs : EventArgs { public CellEventArgs(UltraGridCell c) { Cell = c; } public UltraGridCell Cell { get; } }
    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public class DoubleClickCellEventArgs : CellEventArgs { public DoubleClickCellEventArgs(UltraGridCell c) : base(c) { } }
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);
    public class ClickCellEventArgs : CellEventArgs { public ClickCellEventArgs(UltraGridCell c) : base(c) { } }
    public delegate void ClickCellEventHandler(object sender, ClickCellEventArgs e);
    public class BeforeCellUpdateEventArgs : CancelEventArgs
    {
        public BeforeCellUpdateEventArgs(UltraGridCell c, object newValue) { Cell = c; NewValue = newValue; }
        public UltraGridCell Cell { get; }
        public object NewValue { get; }
    }
    public delegate void BeforeCellUpdateEventHandler(object sender, BeforeCellUpdateEventArgs e);
    public class BeforeExitEditModeEventArgs : CancelEventArgs
    {
        public BeforeExitEditModeEventArgs(bool forceExit, bool cancellingEditOperation) { ForceExit = forceExit; CancellingEditOperation = cancellingEditOperation; }
        public bool ForceExit { get; }
        public bool CancellingEditOperation { get; }
    }
    public delegate void BeforeExitEditModeEventHandler(object sender, BeforeExitEditModeEventArgs e);
    public class BeforeRowsDeletedEventArgs : CancelEventArgs
    {
        public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool prompt) { Rows = rows; DisplayPromptMsg = prompt; }
        public UltraGridRow[] Rows { get; }
        public bool DisplayPromptMsg { get; set; }
    }
    public delegate void BeforeRowsDeletedEventHandler(object sender, BeforeRowsDeletedEventArgs e);
    public class BandEventArgs : EventArgs { public BandEventArgs(UltraGridBand b) { Band = b; } public UltraGridBand Band { get; } }
    public delegate void BandEventHandler(object sender, BandEventArgs e);
    public class BeforeSortChangeEventArgs : CancelEventArgs { public UltraGridBand Band { get; set; } public SortedColumnsCollection SortedColumns { get; set; } }
    public delegate void BeforeSortChangeEventHandler(object sender, BeforeSortChangeEventArgs e);
    public enum PosChanged { Moved, Swapped, Sized, HiddenStateChanged }
    public class AfterColPosChangedEventArgs : EventArgs { public PosChanged PosChanged { get; set; } public ColumnHeader[] ColumnHeaders { get; set; } }
    public delegate void AfterColPosChangedEventHandler(object sender, AfterColPosChangedEventArgs e);
    public class BeforeColPosChangedEventArgs : CancelEventArgs { public PosChanged PosChanged { get; set; } public ColumnHeader[] ColumnHeaders { get; set; } }
    public delegate void BeforeColPosChangedEventHandler(object sender, BeforeColPosChangedEventArgs e);
    public class ErrorEventArgs : EventArgs
    {
        public ErrorEventArgs(Exception ex) { Exception = ex; ErrorText = ex?.Message; }
        public Exception Exception { get; }
        public string ErrorText { get; set; }
        public bool Cancel { get; set; }
    }
    public enum ErrorType { Data, Generic, MaskInput, Printing }
    public class DataErrorInfo { public Exception Exception { get; set; } public UltraGridCell Cell { get; set; } public UltraGridRow Row { get; set; } public object InvalidValue { get; set; } }
    public delegate void ErrorEventHandler(object sender, ErrorEventArgs e);
    public class CellDataErrorEventArgs : EventArgs { public bool RaiseErrorEvent { get; set; } public bool RestoreOriginalValue { get; set; } public bool StayInEditMode { get; set; } }
    public delegate void CellDataErrorEventHandler(object sender, CellDataErrorEventArgs e);
    public class AfterRowFilterChangedEventArgs : EventArgs { public UltraGridColumn Column { get; set; } public ColumnFilter NewColumnFilter { get; set; } }
    public delegate void AfterRowFilterChangedEventHandler(object sender, AfterRowFilterChangedEventArgs e);
    public class BeforeRowFilterChangedEventArgs : CancelEventArgs { public UltraGridColumn Column { get; set; } public ColumnFilter NewColumnFilter { get; set; } }
    public delegate void BeforeRowFilterChangedEventHandler(object sender, BeforeRowFilterChangedEventArgs e);
    public class BeforeCellListDropDownEventArgs : CancelEventArgs { public UltraGridCell Cell { get; set; } }
    public delegate void BeforeCellListDropDownEventHandler(object sender, BeforeCellListDropDownEventArgs e);
    public class AfterHeaderCheckStateChangedEventArgs : EventArgs { public UltraGridColumn Column { get; set; } public RowsCollection Rows { get; set; } }
    public delegate void AfterHeaderCheckStateChangedEventHandler(object sender, AfterHeaderCheckStateChangedEventArgs e);
    public class SummaryValueChangedEventArgs : EventArgs { public SummaryValue SummaryValue { get; set; } }
    public delegate void SummaryValueChangedEventHandler(object sender, SummaryValueChangedEventArgs e);
    public class InitializeGroupByRowEventArgs : EventArgs { public UltraGridGroupByRow Row { get; set; } public bool ReInitialize { get; set; } }
    public delegate void InitializeGroupByRowEventHandler(object sender, InitializeGroupByRowEventArgs e);
    public delegate void BeforeRowExpandedEventHandler(object sender, CancelableRowEventArgs e);
    public class FilterRowEventArgs : EventArgs { public UltraGridRow Row { get; set; } public bool RowFilteredOut { get; set; } }
    public delegate void FilterRowEventHandler(object sender, FilterRowEventArgs e);
    public class BeforeCustomRowFilterDialogEventArgs : CancelEventArgs { public UltraGridColumn Column { get; set; } }
    public delegate void BeforeCustomRowFilterDialogEventHandler(object sender, BeforeCustomRowFilterDialogEventArgs e);
    public class InitializeRowsCollectionEventArgs : EventArgs { public RowsCollection Rows { get; set; } }
    public delegate void InitializeRowsCollectionEventHandler(object sender, InitializeRowsCollectionEventArgs e);
    public class BeforeRowFilterDropDownEventArgs : CancelEventArgs { public UltraGridColumn Column { get; set; } public ValueList ValueList { get; set; } = new ValueList(); }
    public delegate void BeforeRowFilterDropDownEventHandler(object sender, BeforeRowFilterDropDownEventArgs e);
    public class RowSelectedEventArgs : EventArgs { public RowSelectedEventArgs(UltraGridRow r) { Row = r; } public UltraGridRow Row { get; } }
    public delegate void RowSelectedEventHandler(object sender, RowSelectedEventArgs e);
    public class DropDownEventArgs : CancelEventArgs { public UltraGridRow Row { get; set; } }
    public delegate void DropDownEventHandler(object sender, DropDownEventArgs e);
}
