' Wraps an Infragistics UltraGrid (BaseGridView), bound through BindingSource1, and a toolbar
' manager into a grid control that hosts configure and listen to. Hosts set the key column with
' SetPrimaryIDName, which is stored in BaseGridView.Tag. They define columns with AddColumn and
' SetColumn, usually while handling GridInitialize, and load rows with BindGrid. Toolbar clicks go
' through one ToolClick dispatcher into overridable *_Click methods, which collect keys with
' GetSelectedIDs and raise events such as ItemOpen or ItemDelete, leaving the work to the host.
' Grid filter and sort changes are copied onto BindingSource1 as DataView expressions,
' Shift-activation fills a range of rows, and two draw filters change focus and selected-cell
' painting.
Imports Infragistics.Win
Imports Infragistics.Win.AppStyling.Runtime
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports System.ComponentModel


Partial Public Class BaseGridControl

    Public RENVARELType As RENVAREL.RENVARELType

    Private _drawFilter As IUIElementDrawFilter

    ''' <summary>
    ''' Styler used only during Load, where it gives BindingNavigator1 the ScenicRibbon style
    ''' settings.
    ''' </summary>
    Private WithEvents _inboxControlStyler1 As New InboxControlStyler()

    ''' <summary>
    ''' Index of the row that was active just before the current activation. BeforeRowDeactivate
    ''' writes it and AfterRowActivate reads it as the start of a Shift range; it indexes the
    ''' top-level Rows collection.
    ''' </summary>
    Private m_intPriorActiveRow As Integer

    ''' <summary>
    ''' Chooses both the DataType in AddColumn and the style, format and default width in SetColumn.
    ''' Text and NumericText are both strings, Currency and Decimal are both Decimal, and Date, Time
    ''' and DateTime are all DateTime, so the types differ only in display.
    ''' </summary>
    Public Enum ColumnType
        CheckBox
        Currency
        [Date]
        DateTime
        [Decimal]
        Image
        NumericText
        Text
        Time
    End Enum

    ''' <summary>
    ''' InitializeComponent has to run first because Initialize reads AddItem and EditItem from the
    ''' toolbar the designer builds.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

    End Sub

    ''' <summary>
    ''' Hosts subscribe to these events to do the real work: the control gathers keys and raises
    ''' ItemOpen, ItemDelete, ExcelExport and the rest, but never opens, deletes, exports or reports
    ''' anything itself.
    ''' </summary>
    Public Event AdHocReports(sender As BaseGridControl, e As GridEventArgs)
    Public Event ExcelExport(sender As BaseGridControl, e As GridEventArgs)
    Public Event GridInitialize(sender As BaseGridControl, e As InitializeLayoutEventArgs)
    Public Event GridLoad(sender As BaseGridControl, e As GridEventArgs)
    Public Event GridRefresh(sender As BaseGridControl, e As GridEventArgs)
    Public Event ItemAdd(sender As BaseGridControl, e As GridEventArgs)
    Public Event ItemDelete(sender As BaseGridControl, e As GridEventArgs)
    Public Event ItemOpen(sender As BaseGridControl, e As GridEventArgs, doubleclick As Boolean)
    Public Event LinkedItemOpen(sender As BaseGridControl, e As GridLinkedEventArgs)
    Public Event PDFExport(sender As BaseGridControl, e As GridEventArgs)
    Public Event SendEmail(sender As BaseGridControl, e As GridLinkedEventArgs)
    Public Event StandardReports(sender As BaseGridControl, e As GridEventArgs)
    Public Event ToolbarLoad(sender As BaseGridControl)
    Public Event ColumnsChanged(sender As BaseGridControl, e As AfterColPosChangedEventArgs)

    Public Event AttachBelnoRenDocs(sender As BaseGridControl, e As GridEventArgs)
    Public Event ViewBelnoRenDocs(sender As BaseGridControl, e As GridEventArgs)

    ''' <summary>
    ''' Each toolbar accessor looks the tool up by key on every call, and TryCast gives Nothing when
    ''' the tool under that key is of a different type.
    ''' </summary>
    Public ReadOnly Property AddItem As PopupMenuTool
        Get
            Return TryCast(RENVARELToolBar.Tools("AddItem"), PopupMenuTool)
        End Get
    End Property

    Public ReadOnly Property AdHocReportsItem As ButtonTool
        Get
            Return TryCast(ReportsItem.Tools("AdHocReportsItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property DeleteItem As ButtonTool
        Get
            Return TryCast(RENVARELToolBar.Tools("DeleteItem"), ButtonTool)
        End Get
    End Property

    ''' <summary>
    ''' Every other accessor goes through this toolbar or through a popup on it, so the designer
    ''' must define a toolbar keyed RENVARELToolBar.
    ''' </summary>
    Public ReadOnly Property RENVARELToolBar As UltraToolbar
        Get
            Return UltraToolbarsManager1.Toolbars("RENVARELToolBar")
        End Get
    End Property

    Public ReadOnly Property EditItem As PopupMenuTool
        Get
            Return TryCast(RENVARELToolBar.Tools("EditItem"), PopupMenuTool)
        End Get
    End Property

    Public ReadOnly Property ExportItem As PopupMenuTool
        Get
            Return TryCast(RENVARELToolBar.Tools("ExportItem"), PopupMenuTool)
        End Get
    End Property

    ''' <summary>
    ''' Sub-items live in their parent popup's own tool collection, so these lookups depend on
    ''' ExportItem, ReportsItem or BelnoRenItem resolving first.
    ''' </summary>
    Public ReadOnly Property ExportToExcelItem As ButtonTool
        Get
            Return TryCast(ExportItem.Tools("ExportToExcelItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property ExportToPDFItem As ButtonTool
        Get
            Return TryCast(ExportItem.Tools("ExportToPDFItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property RefreshItem As ButtonTool
        Get
            Return TryCast(RENVARELToolBar.Tools("RefreshItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property ReportsItem As PopupMenuTool
        Get
            Return TryCast(RENVARELToolBar.Tools("ReportsItem"), PopupMenuTool)
        End Get
    End Property

    Public ReadOnly Property SendEmailItem As ButtonTool
        Get
            Return TryCast(RENVARELToolBar.Tools("SendEmailItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property StandardReportsItem As ButtonTool
        Get
            Return TryCast(ReportsItem.Tools("StandardReportsItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property BelnoRenItem As PopupMenuTool
        Get
            Return TryCast(RENVARELToolBar.Tools("BelnoRenItem"), PopupMenuTool)
        End Get
    End Property

    Public ReadOnly Property ViewBelnoRenDocsItem As ButtonTool
        Get
            Return TryCast(BelnoRenItem.Tools("ViewBelnoRenDocsItem"), ButtonTool)
        End Get
    End Property

    Public ReadOnly Property AttachBelnoRenDocsItem As ButtonTool
        Get
            Return TryCast(BelnoRenItem.Tools("AttachBelnoRenDocsItem"), ButtonTool)
        End Get
    End Property

    ''' <summary>
    ''' Overloads that take no field name build it by removing spaces from the header, so "Due Date"
    ''' becomes field "DueDate" with caption "Due Date". A width of -1 means the default width is
    ''' kept.
    ''' </summary>
    Public Function AddColumn(headerText As String, columnType As ColumnType, [readOnly] As Boolean) As UltraGridColumn
        Return AddColumn(headerText.Replace(" ", ""), headerText, columnType, -1, [readOnly], False)
    End Function

    Public Function AddColumn(headerText As String, columnType As ColumnType, width As Integer, [readOnly] As Boolean) As UltraGridColumn
        Return AddColumn(headerText.Replace(" ", ""), headerText, columnType, width, [readOnly], False)
    End Function

    Public Function AddColumn(fieldName As String, headerText As String, columnType As ColumnType, [readOnly] As Boolean) As UltraGridColumn
        Return AddColumn(fieldName, headerText, columnType, -1, [readOnly], False)
    End Function

    Public Function AddColumn(fieldName As String, headerText As String, columnType As ColumnType, [readOnly] As Boolean, isPinned As Boolean) As UltraGridColumn
        Return AddColumn(fieldName, headerText, columnType, -1, [readOnly], isPinned)
    End Function

    ''' <summary>
    ''' Creates an unbound band-0 column and sets only its DataType (plus the date filter
    ''' operators); captions, formats, alignment and editing are left to SetColumn.
    ''' </summary>
    Public Function AddColumn(fieldName As String, headerText As String, columnType As ColumnType, Optional width As Integer = -1, Optional [readOnly] As Boolean = True, Optional isPinned As Boolean = False) As UltraGridColumn

        ' Inserting at Count puts the new column last. The column is then fetched by key, so the
        ' caller receives the same object that SetColumn will configure later.
        BaseGridView.DisplayLayout.Bands(0).Columns.Insert(BaseGridView.DisplayLayout.Bands(0).Columns.Count, fieldName)

        Dim column = BaseGridView.DisplayLayout.Bands(0).Columns(fieldName)

        With column

            Select Case columnType
                Case ColumnType.Text
                    .DataType = GetType(String)
                Case ColumnType.NumericText
                    .DataType = GetType(String)
                Case ColumnType.Currency
                    .DataType = GetType(Decimal)
                Case ColumnType.Decimal
                    .DataType = GetType(Decimal)
                Case ColumnType.Date
                    .DataType = GetType(DateTime)
                    ' Date columns add IsNull and IsNotNull to the filter operator dropdown, so
                    ' users can filter for rows with or without a date.
                    .FilterOperatorDropDownItems = FilterOperatorDropDownItems.Default Or FilterOperatorDropDownItems.IsNull Or FilterOperatorDropDownItems.IsNotNull
                Case ColumnType.Time
                    .DataType = GetType(DateTime)
                Case ColumnType.DateTime
                    .DataType = GetType(DateTime)
                Case ColumnType.Image
                    .DataType = GetType(Byte)
                Case ColumnType.CheckBox
                    .DataType = GetType(Boolean)
            End Select

        End With

        Return column

    End Function

    ''' <summary>
    ''' Hide and Show change only visibility in band 0; the column must already exist there.
    ''' </summary>
    Public Sub HideColumn(ColumnName As String)

        BaseGridView.DisplayLayout.Bands(0).Columns(ColumnName).Hidden = True

    End Sub

    Public Sub ShowColumn(ColumnName As String)

        BaseGridView.DisplayLayout.Bands(0).Columns(ColumnName).Hidden = False

    End Sub

    ''' <summary>
    ''' The three Add*Item helpers do nothing when PreviewNewScreens is "Y". Otherwise each puts a
    ''' generated button under a popup and wires that button's own ToolClick handler. The generated
    ''' key matches no case in UltraToolbarsManager_ToolClick, so only this handler reacts.
    ''' </summary>
    Public Sub AddEditItem(key As String, Optional caption As String = "")

        If Sys.Configuration.PreviewNewScreens <> "Y" Then

            Dim toolKey As ButtonTool = AddButtonTool(EditItem, key, caption)

            ' OpenItem_Click reads the button's SharedProps.Tag, which AddButtonTool set to the
            ' caller's key, so the host receives that key in GridEventArgs.Tag.
            AddHandler toolKey.ToolClick, AddressOf OpenItem_Click

        End If

    End Sub

    Public Sub AddEditLinkedItem(key As String, Optional caption As String = "")

        If Sys.Configuration.PreviewNewScreens <> "Y" Then

            Dim toolKey As ButtonTool = AddButtonTool(EditItem, key, caption)

            AddHandler toolKey.ToolClick, AddressOf OpenLinkedItem_Click

        End If

    End Sub

    Public Sub AddNewItem(key As String, Optional caption As String = "")

        If Sys.Configuration.PreviewNewScreens <> "Y" Then

            Dim toolKey As ButtonTool = AddButtonTool(AddItem, key, caption)

            AddHandler toolKey.ToolClick, AddressOf NewItem_Click

        End If

    End Sub

    ''' <summary>
    ''' Binds a DataTable the caller already has. Filters and sorts are cleared, the table is bound,
    ''' hosts are told through GridInitialize, and then grouping, filtering and the row-based
    ''' toolbar items are switched on or off by whether rows exist.
    ''' </summary>
    Public Overridable Sub BindGrid(dt As DataTable, Optional loading As Boolean = False)

        Try

            ' The cursor and status text are restored in Finally on every exit, including the
            ' early Exit Sub and a rethrow.
            Me.Cursor = Cursors.WaitCursor

            MainForm.StatusBarMessage = "Loading..."

            ' With no rows and loading False, the user is told and the method returns before
            ' touching the grid, so the rows bound earlier stay visible. With loading True the
            ' empty table is bound instead.
            If dt.Rows.Count = 0 And loading = False Then

                MsgBox("No Records that match your search criteria could be found", MsgBoxStyle.OkOnly, "No Records Found")

                Exit Sub

            End If

            With BaseGridView

                'Added 05/08/2020 to fix the clear filters and sorts after refresh issue.

                .DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
                .DisplayLayout.Bands(0).SortedColumns.Clear()
                ' BindingSource1's Filter and Sort are the DataView copies that SetFilter and
                ' SetSort built from the grid. Clearing them along with the grid's own filters
                ' keeps the two in step, so a new table does not arrive already filtered or
                ' sorted.
                If BindingSource1 IsNot Nothing Then
                    BindingSource1.Filter = Nothing
                    BindingSource1.Sort = Nothing
                End If

                ' The grid is detached first and reattached last, so it binds to BindingSource1
                ' only once the new table is in it.
                .DataSource = Nothing

                BindingSource1.DataSource = Nothing
                BindingSource1.DataSource = dt
                .DataSource = BindingSource1

                ' Raised after binding with Nothing as args. Hosts use it to configure the columns
                ' that now exist (SetColumn, SetSummaryColumn) before the row-count branch below
                ' adjusts them.
                RaiseEvent GridInitialize(Me, Nothing)

                ' An empty grid hides the group-by box, turns off multi-sort, row filtering,
                ' per-column grouping and sort indicators, hides summaries, and disables the
                ' row-based toolbar items. With rows, the layout-level switches and the items are
                ' turned back on.
                If .Rows.Count = 0 Then

                    .DisplayLayout.GroupByBox.Hidden = True
                    .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
                    .DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.False

                    For Each column As UltraGridColumn In .DisplayLayout.Bands(0).Columns
                        column.AllowRowFiltering = DefaultableBoolean.False
                        column.AllowGroupBy = DefaultableBoolean.False
                        column.SortIndicator = SortIndicator.Disabled
                    Next

                    For Each summary As SummarySettings In .DisplayLayout.Bands(0).Summaries
                        summary.SummaryDisplayArea = SummaryDisplayAreas.None
                    Next

                    ' With PreviewNewScreens "Y" the edit menu is hidden in both branches instead
                    ' of toggled, and AddEditItem adds no entries to it in that mode.
                    If Sys.Configuration.PreviewNewScreens = "Y" Then
                        EditItem.SharedProps.Visible = False
                    Else
                        EditItem.SharedProps.Enabled = False
                    End If

                    DeleteItem.SharedProps.Enabled = False
                    ExportItem.SharedProps.Enabled = False
                    SendEmailItem.SharedProps.Enabled = False

                Else

                    .DisplayLayout.GroupByBox.Hidden = False
                    .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
                    .DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.True

                    If Sys.Configuration.PreviewNewScreens = "Y" Then
                        EditItem.SharedProps.Visible = False
                    Else
                        EditItem.SharedProps.Enabled = True
                    End If

                    DeleteItem.SharedProps.Enabled = True
                    ExportItem.SharedProps.Enabled = True
                    SendEmailItem.SharedProps.Enabled = True

                End If

            End With

        Catch ex As Exception

            ' Rethrows unchanged; Finally still resets the status bar and cursor before the
            ' exception reaches the caller.
            Throw

        Finally

            MainForm.StatusBarMessage = "Ready"

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Follows the DataTable overload but loads the table itself through CommonDB.OpenDataSet into
    ''' a new DataSet under datasetName. An empty sql skips the query and the no-records message and
    ''' leaves the grid unbound. GridInitialize is still raised, and the empty-grid branch then
    ''' disables the toolbar items.
    ''' </summary>
    Public Overridable Sub BindGrid(sql As String, Optional datasetName As String = "RENVARELDataset", Optional loading As Boolean = False)

        Try

            Me.Cursor = Cursors.WaitCursor

            MainForm.StatusBarMessage = "Loading..."

            Dim ds As DataSet = New DataSet

            If sql <> "" Then

                ' The table is read back by datasetName, so OpenDataSet has to store it under that
                ' name.
                CommonDB.OpenDataSet(sql, ds, datasetName)

                If ds.Tables(datasetName).Rows.Count = 0 And loading = False Then

                    MsgBox("No Records that match your search criteria could be found", MsgBoxStyle.OkOnly, "No Records Found")

                    Exit Sub

                End If

            End If

            With BaseGridView

                'Added 05/08/2020 to fix the clear filters and sorts after refresh issue.

                .DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
                .DisplayLayout.Bands(0).SortedColumns.Clear()
                If BindingSource1 IsNot Nothing Then
                    BindingSource1.Filter = Nothing
                    BindingSource1.Sort = Nothing
                End If

                .DataSource = Nothing

                BindingSource1.DataSource = Nothing

                ' The grid is bound only when a query ran; otherwise both the grid and
                ' BindingSource1 are left with no data source.
                If sql <> "" Then
                    BindingSource1.DataSource = ds.Tables(datasetName)
                    .DataSource = BindingSource1
                End If

                RaiseEvent GridInitialize(Me, Nothing)

                ' Same empty and non-empty toggles as the DataTable overload; the two copies have
                ' to be changed together.
                If .Rows.Count = 0 Then

                    .DisplayLayout.GroupByBox.Hidden = True
                    .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select
                    .DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.False

                    For Each column As UltraGridColumn In .DisplayLayout.Bands(0).Columns
                        column.AllowRowFiltering = DefaultableBoolean.False
                        column.AllowGroupBy = DefaultableBoolean.False
                        column.SortIndicator = SortIndicator.Disabled
                    Next

                    For Each summary As SummarySettings In .DisplayLayout.Bands(0).Summaries
                        summary.SummaryDisplayArea = SummaryDisplayAreas.None
                    Next

                    If Sys.Configuration.PreviewNewScreens = "Y" Then
                        EditItem.SharedProps.Visible = False
                    Else
                        EditItem.SharedProps.Enabled = False
                    End If

                    DeleteItem.SharedProps.Enabled = False
                    ExportItem.SharedProps.Enabled = False
                    SendEmailItem.SharedProps.Enabled = False

                Else

                    .DisplayLayout.GroupByBox.Hidden = False
                    .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
                    .DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.True

                    If Sys.Configuration.PreviewNewScreens = "Y" Then
                        EditItem.SharedProps.Visible = False
                    Else
                        EditItem.SharedProps.Enabled = True
                    End If

                    DeleteItem.SharedProps.Enabled = True
                    ExportItem.SharedProps.Enabled = True
                    SendEmailItem.SharedProps.Enabled = True

                End If

            End With

        Catch ex As Exception

            Throw

        Finally

            MainForm.StatusBarMessage = "Ready"

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing rather than throwing when band 0 has no column with that key;
    ''' SetSummaryColumn relies on this to skip unknown fields.
    ''' </summary>
    Public Function GetColumn(fieldName As String) As UltraGridColumn

        If BaseGridView.DisplayLayout.Bands(0).Columns.Exists(fieldName) Then

            Return BaseGridView.DisplayLayout.Bands(0).Columns(fieldName)

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' A refresh uses the default dataset name and loading False, so a refresh that finds no rows
    ''' shows the no-records message and keeps the old rows.
    ''' </summary>
    Public Overridable Sub RefreshGrid(sql As String)

        BindGrid(sql)

    End Sub

    Public Sub Grid_Close() Handles MyBase.HandleDestroyed

    End Sub

    ''' <summary>
    ''' The header defaults to the field name, so field "Status" gets the caption "Status".
    ''' </summary>
    Public Sub SetColumn(fieldName As String, columnType As ColumnType, Optional [readOnly] As Boolean = True)

        SetColumn(fieldName, fieldName, columnType, [readOnly])

    End Sub

    ' A caption alone (the invoices' ContactType) makes a text column.
    Public Sub SetColumn(fieldName As String, headerText As String)
        SetColumn(fieldName, headerText, ColumnType.Text)
    End Sub

    Public Sub SetColumn(fieldName As String, headerText As String, columnType As ColumnType, Optional [readOnly] As Boolean = True)

        SetColumn(fieldName, headerText, columnType, -1, [readOnly], False, HAlign.Default, False)

    End Sub

    Public Sub SetColumn(fieldName As String, headerText As String, columnType As ColumnType, [readOnly] As Boolean, isPinned As Boolean)

        SetColumn(fieldName, headerText, columnType, -1, [readOnly], isPinned, HAlign.Default, False)

    End Sub

    ''' <summary>
    ''' This shorthand always makes the column read-only, unpinned and visible, with only the
    ''' alignment chosen by the caller.
    ''' </summary>
    Public Sub SetColumn(fieldName As String, headerText As String, columnType As ColumnType, width As Integer, textHAlign As HAlign)

        SetColumn(fieldName, headerText, columnType, width, True, False, textHAlign, False)

    End Sub

    ''' <summary>
    ''' Configures a band-0 column for display, adding it through AddColumn first if it does not
    ''' exist. Every call resets filtering, grouping, auto-size, caption, fixed header and
    ''' visibility, so calling it again restyles the column completely. Type-specific format,
    ''' alignment and default width come next, then edit mode, then pinning, and an explicit
    ''' textHAlign is applied last.
    ''' </summary>
    Public Sub SetColumn(fieldName As String, headerText As String, columnType As ColumnType, width As Integer, Optional [readOnly] As Boolean = True, Optional isPinned As Boolean = False, Optional textHAlign As HAlign = HAlign.Default, Optional hide As Boolean = False)

        Dim column As UltraGridColumn = Nothing

        If Not BaseGridView.DisplayLayout.Bands(0).Columns.Exists(fieldName) Then

            ' Columns already supplied by the data source are reused; only fields not yet in band
            ' 0 are created here.
            AddColumn(fieldName, headerText, columnType, width, isPinned, False)

        End If

        column = BaseGridView.DisplayLayout.Bands(0).Columns(fieldName)

        If Not column Is Nothing Then

            With column

                Dim primaryKey As String = ""

                ' The key column name comes from BaseGridView.Tag, set by SetPrimaryIDName. If Tag
                ' is unset the name stays empty and no column is marked.
                If Not BaseGridView.Tag Is Nothing Then
                    primaryKey = BaseGridView.Tag.ToString
                End If

                .AllowRowFiltering = DefaultableBoolean.True
                .AllowGroupBy = DefaultableBoolean.True
                .AutoSizeMode = ColumnAutoSizeMode.Default
                .CellAppearance.TextVAlign = VAlign.Middle
                .ExcludeFromColumnChooser = ExcludeFromColumnChooser.False
                .FilterClearButtonVisible = DefaultableBoolean.True

                .Header.Caption = headerText.Trim
                .Header.Fixed = False
                .Hidden = hide
                ' Only the primary key column gets its own key in Tag; every other column gets an
                ' empty Tag.
                .Tag = IIf(primaryKey = .Key, .Key, "")
                .VertScrollBar = False

                ' -1 leaves the width unchanged here; the Date, Time, Image and CheckBox cases
                ' below then apply their own default widths of 120, 86, 40 and 40.
                If width <> -1 Then .Width = width

                Select Case columnType
                    Case ColumnType.Text
                        .Style = ColumnStyle.Default
                        .CellAppearance.TextHAlign = HAlign.Left
                    Case ColumnType.NumericText
                        .Style = ColumnStyle.Integer
                        ' A custom format made only of # digits prints no leading zeros and
                        ' nothing at all for zero: 42 shows "42" and 0 shows an empty cell.
                        .Format = "######"
                        .CellAppearance.TextHAlign = HAlign.Right
                    Case ColumnType.Currency
                        .Style = ColumnStyle.Currency
                        ' C2 uses the current culture's currency symbol with two decimals; under
                        ' en-US, 1234.5 shows as $1,234.50.
                        .Format = "C2"
                        .CellAppearance.TextHAlign = HAlign.Right
                    Case ColumnType.Decimal
                        .Style = ColumnStyle.Double
                        ' 3.456 displays as 3.46, and 3 as 3.00.
                        .Format = "0.00"
                        .CellAppearance.TextHAlign = HAlign.Right
                    Case ColumnType.Date
                        .Style = ColumnStyle.Date
                        .FilterOperatorDropDownItems = FilterOperatorDropDownItems.Default Or FilterOperatorDropDownItems.IsNull Or FilterOperatorDropDownItems.IsNotNull
                        .Format = DateFormat
                        .CellAppearance.TextHAlign = HAlign.Right
                        If width = -1 Then .Width = 120
                    Case ColumnType.Time
                        .Style = ColumnStyle.Time
                        ' Twelve-hour time with AM/PM: 14:05 shows as 02:05 PM. Time columns are
                        ' left out of row filtering.
                        .Format = "hh:mm tt"
                        .AllowRowFiltering = DefaultableBoolean.False
                        .FilterOperatorLocation = FilterOperatorLocation.WithOperand
                        .FilterOperandStyle = FilterOperandStyle.UseColumnEditor
                        .CellAppearance.TextHAlign = HAlign.Right
                        If width = -1 Then .Width = 86
                    Case ColumnType.DateTime
                        .Style = ColumnStyle.DateTime
                        ' "g" is the culture's general pattern: short date followed by short time.
                        .Format = "g"
                        .CellAppearance.TextHAlign = HAlign.Right
                    Case ColumnType.Image
                        .Style = ColumnStyle.Image
                        .CellAppearance.TextHAlign = HAlign.Center
                        If width = -1 Then .Width = 40
                    Case ColumnType.CheckBox
                        .Style = ColumnStyle.CheckBox
                        .CellAppearance.TextHAlign = HAlign.Center
                        .AllowRowFiltering = DefaultableBoolean.False
                        .FilterOperatorLocation = FilterOperatorLocation.WithOperand
                        .FilterOperandStyle = FilterOperandStyle.UseColumnEditor
                        If width = -1 Then .Width = 40
                End Select

                ' AllowEdit columns are also the ones whose cells BeforeRowActivate lets ignore
                ' row activation, so this flag controls both editing and that override.
                If [readOnly] Then
                    .CellActivation = Activation.NoEdit
                Else
                    .CellActivation = Activation.AllowEdit
                End If

                ' Pinning fixes the header at visible position 0 and locks the width at its
                ' current value (MinWidth = MaxWidth = Width). It also removes the column from the
                ' column chooser, filtering and grouping, centres the cell text, and shows a
                ' header check box when the column uses a check editor.
                If isPinned Then

                    .AllowGroupBy = DefaultableBoolean.False
                    .AllowRowFiltering = DefaultableBoolean.False
                    .AutoSizeMode = ColumnAutoSizeMode.None
                    .CellAppearance.TextHAlign = HAlign.Center
                    .ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
                    .FilterOperatorLocation = FilterOperatorLocation.WithOperand
                    .FilterOperandStyle = FilterOperandStyle.UseColumnEditor
                    .Header.CheckBoxVisibility = HeaderCheckBoxVisibility.WhenUsingCheckEditor
                    .Header.Fixed = True
                    .Header.VisiblePosition = 0
                    .LockedWidth = True
                    .MaxWidth = .Width
                    .MinWidth = .Width

                End If

                ' Applied last, so a caller's alignment overrides both the type default and the
                ' pinned centring; HAlign.Default keeps those.
                If Not textHAlign = HAlign.Default Then .CellAppearance.TextHAlign = textHAlign

            End With

        End If

    End Sub

    ''' <summary>
    ''' Copies the grid's column filters onto BindingSource1.Filter as one DataView expression,
    ''' joining every condition of every column with AND. For example, one column with &gt; 100 and
    ''' another starting with "A" gives "&lt;col1&gt; &gt; 100  AND &lt;col2&gt; LIKE 'A*'" plus
    ''' trailing spaces. Any exception is swallowed, leaving the previous BindingSource filter in
    ''' place.
    ''' </summary>
    Public Sub SetFilter()

        Dim Filter As String = ""

        Try

            For Each filter_ As ColumnFilter In BaseGridView.DisplayLayout.Bands(0).ColumnFilters

                For Each condition As FilterCondition In filter_.FilterConditions

                    If Filter <> "" Then
                        Filter = Filter & " AND " & TranslateFilter(condition) & " "
                    Else
                        Filter = TranslateFilter(condition) & " "
                    End If

                Next

            Next

            BindingSource1.Filter = Filter

        Catch
        End Try

    End Sub

    Public Overridable Sub SetPrimaryIDName(primaryIDName As String)

        ' The key column name is kept in BaseGridView.Tag. SetColumn, GetSelectedIDs callers,
        ' double-click and the BelnoRen handlers all read it, so it must be set before any row
        ' action.
        BaseGridView.Tag = primaryIDName

    End Sub

    ''' <summary>
    ''' Returns the name SetPrimaryIDName stored; calling ToString on an unset Tag raises
    ''' NullReferenceException, so a name must be set first.
    ''' </summary>
    Public Overridable Function GetPrimaryIDName() As String

        Return BaseGridView.Tag.ToString()

    End Function

    ''' <summary>
    ''' Builds a DataView sort string from the grid's sorted columns in sort order, adding "desc"
    ''' for descending ones. Name ascending then Date descending gives "Name , Date desc".
    ''' Exceptions are swallowed and the previous sort is kept.
    ''' </summary>
    Public Sub SetSort()

        Dim Sort As String = ""

        Try

            For Each column As UltraGridColumn In BaseGridView.DisplayLayout.Bands(0).SortedColumns

                If Sort <> "" Then
                    Sort = Sort & ", "
                End If

                Sort = Sort & column.Key & " " & IIf(column.SortIndicator = SortIndicator.Descending, "desc", "")

            Next

            BindingSource1.Sort = Sort

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Defaults to a right-aligned Sum in currency format; under en-US, a total of 1234.5 shows
    ''' "Total: $1,234.50".
    ''' </summary>
    Public Sub SetSummaryColumn(fieldName As String, Optional displayFormat As String = "Total: {0:C2}")

        SetSummaryColumn(fieldName, displayFormat, SummaryType.Sum, HAlign.Right)

    End Sub

    ''' <summary>
    ''' Unknown fields are skipped without notice because GetColumn returns Nothing. The field name
    ''' is also used as the summary's key.
    ''' </summary>
    Public Sub SetSummaryColumn(fieldName As String, displayFormat As String, summaryType As SummaryType, alignment As HAlign)

        Dim column As UltraGridColumn = GetColumn(fieldName)

        If Not column Is Nothing Then

            Dim summary As SummarySettings = BaseGridView.DisplayLayout.Bands(0).Summaries.Add(fieldName, summaryType, column)

            With summary

                .DisplayFormat = displayFormat
                .Appearance.TextHAlign = alignment

            End With
        End If
    End Sub

    ''' <summary>
    ''' Tool names must be unique in the manager, so the key gets a suffix of the manager's tool
    ''' count plus one: key "Open" with 12 tools registered becomes "Open_13". The caller's plain
    ''' key is kept in SharedProps.Tag, and an empty caption falls back to that key. The tool is
    ''' registered with the manager first, then an instance is placed on the toolbar by name.
    ''' </summary>
    Protected Function AddStateButtonTool(key As String, Optional caption As String = "") As StateButtonTool

        Dim index As Integer = UltraToolbarsManager1.Tools.Count + 1
        Dim name As String = String.Format("{0}_{1}", key, index)
        Dim toolKey As New StateButtonTool(name)
        toolKey.SharedProps.Tag = key

        toolKey.SharedProps.Caption = IIf(caption <> "", caption, key)
        UltraToolbarsManager1.Tools.Add(toolKey)
        RENVARELToolBar.Tools.AddTool(name)

        Return toolKey

    End Function

    ''' <summary>
    ''' Uses the same naming and Tag scheme as AddStateButtonTool, for a plain button placed
    ''' directly on RENVARELToolBar.
    ''' </summary>
    Protected Function AddButtonTool(key As String, Optional caption As String = "") As ButtonTool

        Dim index As Integer = UltraToolbarsManager1.Tools.Count + 1
        Dim name As String = String.Format("{0}_{1}", key, index)
        Dim toolKey As New ButtonTool(name)
        toolKey.SharedProps.Tag = key

        toolKey.SharedProps.Caption = IIf(caption <> "", caption, key)
        UltraToolbarsManager1.Tools.Add(toolKey)
        RENVARELToolBar.Tools.AddTool(name)

        Return toolKey

    End Function

    ''' <summary>
    ''' Uses the same scheme, but places the instance under the given popup; AddEditItem,
    ''' AddEditLinkedItem and AddNewItem use this to fill EditItem and AddItem.
    ''' </summary>
    Protected Function AddButtonTool(popupMenuTool As PopupMenuTool, key As String, Optional caption As String = "") As ButtonTool

        Dim index As Integer = UltraToolbarsManager1.Tools.Count + 1
        Dim name As String = String.Format("{0}_{1}", key, index)
        Dim toolKey As New ButtonTool(name)
        toolKey.SharedProps.Tag = key

        toolKey.SharedProps.Caption = IIf(caption <> "", caption, key)
        UltraToolbarsManager1.Tools.Add(toolKey)
        popupMenuTool.Tools.AddTool(name)

        Return toolKey

    End Function

    ''' <summary>
    ''' Each *_Click pair splits the ToolClickEventArgs form, which the dispatcher calls, from a
    ''' ToolBase form that overrides and BeforeToolDropdown can call directly.
    ''' </summary>
    Protected Overridable Sub AdHocReportsItem_Click(sender As Object, e As ToolClickEventArgs)

        AdHocReportsItem_Click(sender, e.Tool)

    End Sub

    Protected Overridable Sub AdHocReportsItem_Click(sender As Object, tool As ToolBase)

        ' Report and refresh events carry the tool's Key, not its Tag, and no IDs.
        OnAdHocReportsItem(New GridEventArgs(tool.Key))

    End Sub

    Private Sub BaseGridView_AfterColPosChanged(sender As Object, e As AfterColPosChangedEventArgs) Handles BaseGridView.AfterColPosChanged

        RaiseEvent ColumnsChanged(Me, e)

    End Sub

    ''' <summary>
    ''' Opens the double-clicked data row through OnOpenItem, passing the value of its primary key
    ''' cell as the only ID.
    ''' </summary>
    Protected Overridable Sub BaseGridView_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles BaseGridView.DoubleClickRow

        ' Filter, summary and group-by rows have no primary key cell, so double-clicks on them are
        ' ignored.
        If TypeOf e.Row Is UltraGridFilterRow OrElse TypeOf e.Row Is UltraGridSummaryRow OrElse TypeOf e.Row Is UltraGridGroupByRow Then Exit Sub

        ' The handler is detached while OnOpenItem runs, so another double-click arriving during
        ' the open does not start a second open; it is reattached afterwards.
        RemoveHandler BaseGridView.DoubleClickRow, AddressOf BaseGridView_DoubleClickRow

        Dim primaryKey As String = BaseGridView.Tag.ToString()

        ' Tag is empty and doubleclick is True, unlike menu-driven opens, which carry the tool's
        ' Tag, every selected key, and False.
        OnOpenItem(New GridEventArgs(String.Empty, e.Row.Cells(primaryKey).Value.ToString()), True)

        AddHandler BaseGridView.DoubleClickRow, AddressOf BaseGridView_DoubleClickRow

    End Sub

    ''' <summary>
    ''' Alternate rows get a light grey background, and the row selector drops its images for the
    ''' active, changed and add-new states; ResetActiveRowImage then returns the active-row image to
    ''' its default.
    ''' </summary>
    Protected Overridable Sub BaseGridView_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles BaseGridView.InitializeLayout

        With e.Layout

            .Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
            .RowSelectorImages.ActiveRowImage = Nothing
            .RowSelectorImages.ActiveAndDataChangedImage = Nothing
            .RowSelectorImages.AddNewRowImage = Nothing
            .RowSelectorImages.ActiveAndAddNewRowImage = Nothing
            .RowSelectorImages.DataChangedImage = Nothing
            .RowSelectorImages.ResetActiveRowImage()

        End With

    End Sub

    Protected Overridable Sub DeleteItem_Click(sender As Object, e As ToolClickEventArgs)

        DeleteItem_Click(sender, e.Tool)

    End Sub

    ''' <summary>
    ''' Deleting is left to ItemDelete handlers. This method only gathers the selected keys, refuses
    ''' an empty selection and asks for confirmation, saying "this item" for one key and "these
    ''' items" for more.
    ''' </summary>
    Protected Overridable Sub DeleteItem_Click(sender As Object, tool As ToolBase)

        Dim msg As String = ""

        Dim primaryKey As String = BaseGridView.Tag.ToString()
        Dim curIDs() As String = GetSelectedIDs(primaryKey)

        If (curIDs.Length = 0) Then

            MsgBox("Please select a row to delete.", MsgBoxStyle.OkOnly, "No Rows Selected")
            Exit Sub

        End If

        If (curIDs.Length = 1) Then
            msg = "this item"
        Else
            msg = "these items"
        End If

        If MsgBox(String.Format("Are you sure you want to delete {0}?", msg), MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then

            ' Tag is the tool's Key ("DeleteItem" when the dispatcher routed the click), and
            ' PrimaryIDs holds the gathered keys.
            OnDeleteItem(New GridEventArgs(tool.Key, curIDs))

        End If

    End Sub

    ''' <summary>
    ''' Looks up the key of band 0's column at that index; any failure there falls back to an empty
    ''' name, which is passed on like any other.
    ''' </summary>
    Public Function GetSelectedIDs(column As Integer) As String()

        Dim v_strColName As String

        Try
            v_strColName = BaseGridView.DisplayLayout.Bands(0).Columns(column).Key
        Catch

            v_strColName = String.Empty

        End Try

        Return GetSelectedIDs(v_strColName)

    End Function

    ''' <summary>
    ''' Returns the keys the user means to act on: the active data row when no row is checked,
    ''' otherwise every checked data row. It also sets g_strCurrentID from the active row. Band 0
    ''' must have a boolean column keyed "Checked".
    ''' </summary>
    Public Function GetSelectedIDs(v_strColName As String, Optional duplicateCheck As Boolean = False) As String()

        Dim curIDList As ArrayList = New ArrayList

        'v_strColName - this variable would have 1 or 2 values

        Dim curStr As String
        Dim strName As String, strList() As String

        ' v_strColName may name several key columns joined by "+"; each ID then joins that row's
        ' values with "^". For "OID+MDID" and a row with OID 12 and MDID 7 the ID is "12^7"; a
        ' single name gives the plain value.
        strList = Split(v_strColName, "+")

        ' in some forms, this property is programatically selecting the Identifer column (OID, MDID)
        ' do not reset userline box's state
        If BaseGridView.ActiveRow IsNot Nothing AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridGroupByRow _
            AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridFilterRow AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridSummaryRow Then
            ' Commits pending edits on an active data row and selects it, so its values and check
            ' state are current before they are read below.
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
        End If

        ' The header check state decides whether the active row counts: only when no row is
        ' checked (Unchecked) is the active row taken as the selection. Checked or Indeterminate
        ' leaves the result to the checked rows alone.
        Dim CheckState As CheckState = BaseGridView.DisplayLayout.Bands(0).Columns("Checked").GetHeaderCheckedState(BaseGridView.Rows)

        'changes made to include checked
        If CheckState = Windows.Forms.CheckState.Unchecked Then

            If BaseGridView.ActiveRow IsNot Nothing AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridGroupByRow _
                AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridFilterRow AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridSummaryRow Then
                curStr = ""
                For Each strName In strList
                    curStr = curStr & BaseGridView.ActiveRow.Cells(Trim(strName)).Value.ToString & "^"
                Next

                ' Left with Len - 1 drops the "^" added after the last part.
                curIDList.Add(Microsoft.VisualBasic.Left(curStr, Len(curStr) - 1))
                ' change end 7068

            End If

        End If

        ' Whatever the check state, the active data row's ID is also written to g_strCurrentID; it
        ' is not added to the result here.
        If BaseGridView.ActiveRow IsNot Nothing AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridGroupByRow _
            AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridFilterRow AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridSummaryRow Then
            curStr = ""

            For Each strName In strList
                curStr = curStr & BaseGridView.ActiveRow.Cells(Trim(strName)).Value.ToString & "^"
            Next

            g_strCurrentID = Microsoft.VisualBasic.Left(curStr, Len(curStr) - 1)

        End If

        ' Walks every data row, including rows inside groups. DBNull check values count as
        ' unchecked, and checked rows whose first key part is "0" are skipped. With duplicateCheck
        ' True, an ID already listed, such as the active row added above, is not added again.
        Dim rows As UltraGridRow() = BaseGridView.Rows.GetAllNonGroupByRows()

        For Each row As UltraGridRow In rows

            Dim cell As UltraGridCell = row.Cells("Checked")

            If cell.Value IsNot System.DBNull.Value Then

                If CBool(cell.Value) Then 'you need to ignore groupby rows...

                    If Not (row.Cells(strList(0)).Value).ToString = "0" Then

                        curStr = ""
                        For Each strName In strList
                            curStr = curStr & (row.Cells(strName).Value).ToString & "^"
                        Next

                        Dim curID As String = Microsoft.VisualBasic.Left(curStr, Len(curStr) - 1)

                        If Not duplicateCheck OrElse (duplicateCheck AndAlso Not curIDList.Contains(curID)) Then
                            curIDList.Add(curID)
                        End If

                    End If

                End If
            End If

        Next

        ' Gives an empty array when nothing is active or checked, and the callers here treat that
        ' as no selection.
        Return curIDList.ToArray(GetType(String))

    End Function

    ''' <summary>
    ''' Collects the named column's value as text from every data row, skipping DBNull and "0".
    ''' Unlike GetSelectedIDs it ignores check state and the active row and reads one column only.
    ''' With duplicateCheck True repeats are dropped, so 5, 5, 8 gives 5, 8.
    ''' </summary>
    Public Function GetAllIDs(name As String, Optional duplicateCheck As Boolean = False) As String()

        Dim list As ArrayList = New ArrayList

        Dim rows As UltraGridRow() = BaseGridView.Rows.GetAllNonGroupByRows()

        For Each row As UltraGridRow In rows

            If row.Cells(name).Value IsNot System.DBNull.Value Then

                If (row.Cells(name).Value).ToString <> "0" Then

                    If Not duplicateCheck OrElse (duplicateCheck AndAlso Not list.Contains((row.Cells(name).Value).ToString)) Then
                        list.Add((row.Cells(name).Value).ToString)
                    End If

                End If

            End If

        Next

        Return list.ToArray(GetType(String))

    End Function

    Protected Overridable Sub NewItem_Click(sender As Object, e As ToolClickEventArgs)

        NewItem_Click(sender, e.Tool)

    End Sub

    ''' <summary>
    ''' Uses SharedProps.Tag as the event Tag. Generated buttons carry the caller's key, and the
    ''' AddItem popup itself carries "AddItem", set in Initialize.
    ''' </summary>
    Protected Overridable Sub NewItem_Click(sender As Object, tool As ToolBase)

        OnNewItem(New GridEventArgs(tool.SharedProps.Tag.ToString()))

    End Sub

    Protected Overridable Sub NewLinkedItem_Click(sender As Object, e As ToolClickEventArgs)


    End Sub

    Protected Overridable Sub OnAdHocReportsItem(e As GridEventArgs)

        RaiseEvent AdHocReports(Me, e)

    End Sub

    Protected Overridable Sub OnDeleteItem(e As GridEventArgs)

        RaiseEvent ItemDelete(Me, e)

    End Sub

    ''' <summary>
    ''' OnEmailItem and OnSendEmailItem both raise SendEmail.
    ''' </summary>
    Protected Overridable Sub OnEmailItem(e As GridLinkedEventArgs)

        RaiseEvent SendEmail(Me, e)

    End Sub

    Protected Overridable Sub OnNewItem(e As GridEventArgs)

        RaiseEvent ItemAdd(Me, e)

    End Sub

    Protected Overridable Sub OnOpenItem(e As GridEventArgs, Optional doubleclick As Boolean = False)

        RaiseEvent ItemOpen(Me, e, doubleclick)

    End Sub

    Protected Overridable Sub OnOpenLinkedItem(e As GridLinkedEventArgs)

        RaiseEvent LinkedItemOpen(Me, e)

    End Sub

    ''' <summary>
    ''' Public, so outside code can raise GridRefresh without a toolbar click.
    ''' </summary>
    Public Overridable Sub OnRefreshItem(e As GridEventArgs)

        RaiseEvent GridRefresh(Me, e)

    End Sub

    Protected Overridable Sub OnSendEmailItem(e As GridLinkedEventArgs)

        RaiseEvent SendEmail(Me, e)

    End Sub

    Protected Overridable Sub OnStandardReportsItem(e As GridEventArgs)

        RaiseEvent StandardReports(Me, e)

    End Sub

    Protected Overridable Sub OpenItem_Click(sender As Object, e As ToolClickEventArgs)

        OpenItem_Click(sender, e.Tool)

    End Sub

    ''' <summary>
    ''' Refuses an empty selection; otherwise passes every selected or checked key with the button's
    ''' Tag, leaving doubleclick False.
    ''' </summary>
    Protected Overridable Sub OpenItem_Click(sender As Object, tool As ToolBase)

        Dim primaryKey As String = BaseGridView.Tag.ToString()
        Dim curIDs() As String = GetSelectedIDs(primaryKey)

        If curIDs.Length = 0 Then

            MsgBox("Please select a row to edit.", MsgBoxStyle.OkOnly, "No Rows Selected")

        Else

            OnOpenItem(New GridEventArgs(tool.SharedProps.Tag.ToString(), curIDs))

        End If

    End Sub

    Protected Overridable Sub OpenLinkedItem_Click(sender As Object, e As ToolClickEventArgs)


    End Sub

    Protected Overridable Sub RefreshItem_Click(sender As Object, e As ToolClickEventArgs)

        RefreshItem_Click(sender, e.Tool)

    End Sub

    Protected Overridable Sub RefreshItem_Click(sender As Object, tool As ToolBase)

        OnRefreshItem(New GridEventArgs(tool.Key))

    End Sub

    Protected Overridable Sub StandardReportsItem_Click(sender As Object, e As ToolClickEventArgs)

        StandardReportsItem_Click(sender, e.Tool)

    End Sub

    Protected Overridable Sub StandardReportsItem_Click(sender As Object, tool As ToolBase)

        OnStandardReportsItem(New GridEventArgs(tool.Key))

    End Sub

    ' Each grid that offers e-mail overrides this with its own linked IDs.
    Protected Overridable Sub SendEmailItem_Click(sender As Object, e As ToolClickEventArgs)

    End Sub

    ''' <summary>
    ''' GridLoad and then ToolbarLoad are raised on Load, before the navigator gets its renderer and
    ''' style settings.
    ''' </summary>
    Private Sub BaseGridControl_Load() Handles MyBase.Load

        RaiseEvent GridLoad(Me, Nothing)
        RaiseEvent ToolbarLoad(Me)

        'START - Code added to apply Office2007Blue theme Modal on Windows10.
        BindingNavigator1.Renderer = New CustomToolStripRenderer()
        'END - Code added to apply Office2007Blue theme Modal on Windows10.
        'Transitional Ribbon Changes-Set the inboxControlStyler on a control(here BindingNavigator)
        Dim Styling1 As New InboxControlStyleSettings("ScenicRibbon", DefaultableBoolean.False)
        _inboxControlStyler1.SetStyleSettings(DirectCast(BindingNavigator1, Control), Styling1)

    End Sub

    ''' <summary>
    ''' Grid filter and sort changes are pushed to BindingSource1 at once, so anything reading
    ''' BindingSource1 sees the same rows and order as the grid.
    ''' </summary>
    Private Sub BaseGridView_AfterRowFilterChanged(sender As Object, e As AfterRowFilterChangedEventArgs) Handles BaseGridView.AfterRowFilterChanged

        SetFilter()

    End Sub

    Private Sub BaseGridView_AfterSortChange(sender As Object, e As BandEventArgs) Handles BaseGridView.AfterSortChange

        SetSort()

    End Sub

    ''' <summary>
    ''' Resets the row's text colour to black. For cells in editable columns it sets
    ''' IgnoreRowColActivation, so each such cell uses its own activation instead of the row's or
    ''' column's.
    ''' </summary>
    Private Sub BaseGridView_BeforeRowActivate(sender As Object, e As RowEventArgs) Handles BaseGridView.BeforeRowActivate

        If e.Row Is Nothing Then Exit Sub

        If e.Row.Cells Is Nothing Then Exit Sub

        e.Row.Appearance.ForeColor = Color.Black

        For Each c As UltraGridCell In e.Row.Cells

            With c

                If .Column.CellActivation = Activation.AllowEdit Then

                    .IgnoreRowColActivation = True

                End If

            End With

        Next

    End Sub

    ''' <summary>
    ''' Requires AllowExportForUser to be "Y"; otherwise it only shows that the right is lacking.
    ''' Before raising ExcelExport it commits edits on the active row and selects it, so handlers
    ''' reading selected rows include it. Tag is the clicked tool's Key, which is "ExportItem" when
    ''' the parent button was clicked.
    ''' </summary>
    Private Sub ExportToExcelItem_Click(sender As Object, e As ToolClickEventArgs)

        If AllowExportForUser <> "Y" Then

            MsgBox("You do not have access rights to Export Records." & vbCrLf & vbCrLf & "Please contact your System Administrator to change your User Record and grant you access rights to this functionality.", MsgBoxStyle.OkOnly, "No Access Rights to Export Records")

        Else

            If BaseGridView.ActiveRow IsNot Nothing AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridFilterRow _
                AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridSummaryRow Then

                BaseGridView.ActiveRow.Update()
                BaseGridView.ActiveRow.Selected = True

            End If

            RaiseEvent ExcelExport(Me, New GridEventArgs(e.Tool.Key))

        End If

    End Sub

    Private Sub ExportToOutlookItem_Click(sender As Object, e As ToolClickEventArgs)


    End Sub

    ''' <summary>
    ''' Same access check and active-row commit as the Excel export, then raises PDFExport with the
    ''' tool's Key.
    ''' </summary>
    Private Sub ExportToPDFItem_Click(sender As Object, e As ToolClickEventArgs)

        If AllowExportForUser <> "Y" Then

            MsgBox("You do not have access rights to Export Records." & vbCrLf & vbCrLf & "Please contact your System Administrator to change your User Record and grant you access rights to this functionality.", MsgBoxStyle.OkOnly, "No Access Rights to Export Records")

        Else

            If BaseGridView.ActiveRow IsNot Nothing AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridGroupByRow _
                AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridFilterRow AndAlso Not TypeOf BaseGridView.ActiveRow Is UltraGridSummaryRow Then

                BaseGridView.ActiveRow.Update()
                BaseGridView.ActiveRow.Selected = True

            End If

            RaiseEvent PDFExport(Me, New GridEventArgs(e.Tool.Key))

        End If

    End Sub

    ''' <summary>
    ''' AddItem shows no dropdown arrow, so it looks like a plain button; EditItem does the same in
    ''' preview mode. Both popups get their own key as Tag, which NewItem_Click and OpenItem_Click
    ''' pass on when the popup itself is clicked.
    ''' </summary>
    Private Sub Initialize()

        AddItem.DropDownArrowStyle = DropDownArrowStyle.None

        If Sys.Configuration.PreviewNewScreens = "Y" Then
            EditItem.DropDownArrowStyle = DropDownArrowStyle.None
        End If

        AddItem.SharedProps.Tag = AddItem.Key

        EditItem.SharedProps.Tag = EditItem.Key

    End Sub

    ''' <summary>
    ''' Turns one grid filter condition into a DataView RowFilter clause that starts with the
    ''' column's ToString text and ends with spaces.
    ''' </summary>
    Private Function TranslateFilter(infraCondition As FilterCondition) As String

        Dim retVal As String = infraCondition.Column.ToString & " "

        ' DateTime values are written as #short date#, dropping any time part. The condition's
        ' CompareValue is replaced by that text, so translating the same condition again finds a
        ' string and does not wrap it twice.
        If TypeOf infraCondition.CompareValue Is DateTime Then

            Dim shortDate As DateTime

            shortDate = CDate(infraCondition.CompareValue)

            infraCondition.CompareValue = "#" & shortDate.ToShortDateString & "#"

        End If

        ' Text operators become LIKE or NOT LIKE with * wildcards and a quoted value. Comparison
        ' operators append the value's ToString text unquoted. StartsWith "Ab" gives "<column>
        ' LIKE 'Ab*'", and GreaterThan 100 gives "<column> > 100". Custom and unlisted operators
        ' leave only the column text.
        Select Case infraCondition.ComparisionOperator

            Case FilterComparisionOperator.Contains, FilterComparisionOperator.Like
                retVal = retVal & String.Format("LIKE '*{0}*' ", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.Custom
                'do nothing 

            Case FilterComparisionOperator.DoesNotContain, FilterComparisionOperator.NotLike
                retVal = retVal & String.Format("NOT LIKE '*{0}*' ", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.DoesNotEndWith
                retVal = retVal & String.Format("NOT LIKE '*{0}' ", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.DoesNotMatch
                retVal = retVal & String.Format("<> {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.DoesNotStartWith
                retVal = retVal & String.Format("NOT LIKE '{0}*' ", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.EndsWith
                retVal = retVal & String.Format("LIKE '*{0}' ", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.GreaterThan
                retVal = retVal & String.Format("> {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.GreaterThanOrEqualTo
                retVal = retVal & String.Format(">= {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.LessThan
                retVal = retVal & String.Format("< {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.LessThanOrEqualTo
                retVal = retVal & String.Format("<= {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.Equals, FilterComparisionOperator.Match
                retVal = retVal & String.Format("= {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.NotEquals
                retVal = retVal & String.Format("<> {0}", infraCondition.CompareValue.ToString)

            Case FilterComparisionOperator.StartsWith
                retVal = retVal & String.Format("LIKE '{0}*'", infraCondition.CompareValue.ToString)

            Case Else
                'do nothing

        End Select

        Return retVal & " "

    End Function

    ''' <summary>
    ''' When nothing has been added under AddItem, its dropdown is cancelled and the click goes
    ''' straight to NewItem_Click with the AddItem tool, whose Tag is "AddItem".
    ''' </summary>
    Private Sub UltraToolbarsManager_BeforeToolDropdown(sender As Object, e As BeforeToolDropdownEventArgs) Handles UltraToolbarsManager1.BeforeToolDropdown

        If e.Tool.Key = "AddItem" Then

            If AddItem.Tools.Count = 0 Then

                e.Cancel = True

                Me.NewItem_Click(sender, e.Tool)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Routes every manager-level click to a handler by tool key. Generated tools named key_N match
    ''' no case and are handled only by the per-tool handlers that the Add*Item helpers attach.
    ''' </summary>
    Private Sub UltraToolbarsManager_ToolClick(sender As Object, e As ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        Select Case e.Tool.Key

            Case "AddItem"
                NewItem_Click(sender, e)
            Case "AdHocReportsItem"
                AdHocReportsItem_Click(sender, e)
            Case "EditItem"
                OpenItem_Click(sender, e)
            Case "DeleteItem"
                DeleteItem_Click(sender, e)
            ' Clicking the button part of a parent menu runs its default entry: Export runs Excel,
            ' Reports runs Standard, BelnoRen runs View.
            Case "ExportItem", "ExportToExcelItem"
                ExportToExcelItem_Click(sender, e)
            Case "ExportToOutlookItem"
                ExportToOutlookItem_Click(sender, e)
            Case "ExportToPDFItem"
                ExportToPDFItem_Click(sender, e)
            Case "RefreshItem"
                RefreshItem_Click(sender, e)
            Case "ReportsItem", "StandardReportsItem"
                StandardReportsItem_Click(sender, e)
            Case "BelnoRenItem", "ViewBelnoRenDocsItem"
                ViewBelnoRenDocsItem_Click(sender, e)
            Case "AttachBelnoRenDocsItem"
                AttachBelnoRenDocsItem_Click(sender, e)
            Case "SendEmailItem"
                SendEmailItem_Click(sender, e)

        End Select

    End Sub

    ''' <summary>
    ''' Needs an active data row: no active row, or an active filter, group-by or summary row, all
    ''' get the same prompt. The key column name and value are handed to BelnoRen_Note.
    ''' </summary>
    Private Sub AttachBelnoRenDocsItem_Click(sender As Object, e As ToolClickEventArgs)

        If BaseGridView.ActiveRow Is Nothing Or TypeOf (BaseGridView.ActiveRow) Is UltraGridFilterRow Then
            MsgBox("Attaching a BelnoRen Document requires a record be highlighted. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        ElseIf TypeOf (BaseGridView.ActiveRow) Is UltraGridGroupByRow OrElse TypeOf (BaseGridView.ActiveRow) Is UltraGridSummaryRow Then
            MsgBox("Attaching a BelnoRen Document requires a record be highlighted. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        Else
            Dim primaryKey As String = BaseGridView.Tag.ToString
            ' The key value comes from the active row's primary key cell, so both BelnoRen
            ' actions need a data row.
            Dim keyValue As String = BaseGridView.ActiveRow.Cells(primaryKey).Value
            BelnoRen_Note(primaryKey, keyValue, Nothing)
        End If

    End Sub


    ''' <summary>
    ''' Same active-row checks and message as the attach handler, then passes the key column name
    ''' and the active row's value to BelnoRen_View.
    ''' </summary>
    Private Sub ViewBelnoRenDocsItem_Click(sender As Object, e As ToolClickEventArgs)

        If BaseGridView.ActiveRow Is Nothing Or TypeOf (BaseGridView.ActiveRow) Is UltraGridFilterRow Then
            MsgBox("Attaching a BelnoRen Document requires a record be highlighted. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        ElseIf TypeOf (BaseGridView.ActiveRow) Is UltraGridGroupByRow OrElse TypeOf (BaseGridView.ActiveRow) Is UltraGridSummaryRow Then
            MsgBox("Attaching a BelnoRen Document requires a record be highlighted. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        Else
            Dim primaryKey As String = BaseGridView.Tag.ToString
            Dim keyValue As String = BaseGridView.ActiveRow.Cells(primaryKey).Value
            BelnoRen_View(primaryKey, keyValue, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Records the index of the row about to lose activation, for the Shift-range fill in
    ''' AfterRowActivate. From On Error Resume Next onward any failure is passed over, and a
    ''' negative index ends the handler early. For grids whose type three parents up is
    ''' ActivitiesGridControl or ServiceOrdersGridControl, the departing row is recoloured with
    ''' SetGridRowColors.
    ''' </summary>
    Private Sub BaseGridView_BeforeRowDeactivate(sender As Object, e As CancelEventArgs) Handles BaseGridView.BeforeRowDeactivate

        m_intPriorActiveRow = fnMyActiveRow()
        On Error Resume Next
        If m_intPriorActiveRow < 0 Then
            Exit Sub
        End If
        Dim myrow As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' Rows.Item works on the top-level rows collection, so the recorded index refers to a row
        ' in it.
        myrow = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Rows.Item(m_intPriorActiveRow)

        If (CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Parent.Parent.Parent.GetType.ToString = "Results.ActivitiesGridControl") Or (CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Parent.Parent.Parent.GetType.ToString = "Results.ServiceOrdersGridControl") Then
150:
            SetGridRowColors(myrow)
        End If

    End Sub

    ''' <summary>
    ''' While Shift is held, activating a row sets the same cell to True in every row from the
    ''' previously active one through the new one.
    ''' </summary>
    Private Sub BaseGridView_AfterRowActivate(sender As Object, e As EventArgs) Handles BaseGridView.AfterRowActivate

        Dim intCol As Integer
        Dim i As Integer
        Dim stepcopy As Integer
        Dim intMyRow As Integer

        intMyRow = fnMyActiveRow()
        If Control.ModifierKeys = Keys.Shift Then
            ' Finds the first cell whose column header caption is empty; that column's cells are
            ' the ones set to True below.
            For intCol = 0 To BaseGridView.ActiveRow.Cells.Count
                If BaseGridView.ActiveRow.Cells(intCol).Column.Header.Caption = "" Then
                    Exit For
                End If
            Next
            ' The fill runs inclusively in either direction: prior 3 and new 7 sets rows 3, 4, 5,
            ' 6 and 7, while prior 7 and new 3 steps by -1 from 7 down to 3.
            stepcopy = IIf(intMyRow >= m_intPriorActiveRow, 1, -1)

            For i = m_intPriorActiveRow To intMyRow Step stepcopy
                BaseGridView.Rows(i).Cells(intCol).Value = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the active row's Index, or 0 when there is no active row: the preset 0 remains
    ''' because the error from reading Index on Nothing is resumed past.
    ''' </summary>
    Public Function fnMyActiveRow() As Integer

        fnMyActiveRow = 0
        On Error Resume Next

        fnMyActiveRow = BaseGridView.ActiveRow.Index

    End Function

    ''' <summary>
    ''' Runs only for grids whose type three parents up is ActivitiesGridControl or
    ''' ServiceOrdersGridControl. It hides ColorInCalendar when the row at index 1 initialises, and
    ''' colours any row whose ColorInCalendar text has a non-zero Val. Val reads the leading number,
    ''' so empty or non-numeric text gives 0 and the row keeps its default colours.
    ''' </summary>
    Private Sub BaseGridView_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles BaseGridView.InitializeRow

        If (CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Parent.Parent.Parent.GetType.ToString = "Results.ActivitiesGridControl") Or (CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Parent.Parent.Parent.GetType.ToString = "Results.ServiceOrdersGridControl") Then
            On Error GoTo ErrorHandler
50:
            If e.Row.Index = 1 Then
                e.Row.Cells("ColorInCalendar").Column.Hidden = True
            End If
100:
            If Not Val(e.Row.Cells("ColorInCalendar").Text) = 0 Then
150:
                SetGridRowColors(e.Row)
700:
            End If
        End If
        Exit Sub
' Errors are shown only when fnDMATesting is true, together with the numeric label reached and the
' description; otherwise they are dropped.
ErrorHandler:
        If fnDMATesting() Then
            MsgBox("FM " & Err.Erl & " " & Err.Description)
        End If

    End Sub

    ''' <summary>
    ''' Event payload: Tag names the tool or entry that raised it (empty for a double-click), and
    ''' PrimaryIDs holds the keys in the order gathered. The ParamArray lets callers pass one ID,
    ''' several, or an array. ActivityID is never set by this control.
    ''' </summary>
    Public Class GridEventArgs
        Inherits EventArgs

        Public PrimaryIDs() As String
        Public Tag As String
        Public ActivityID As Integer

        Public Sub New(tag As String, ParamArray primaryIDs() As String)
            Me.Tag = tag
            Me.PrimaryIDs = primaryIDs
        End Sub

    End Class

    ''' <summary>
    ''' The linked subclasses add nothing but their type, which lets SendEmail and LinkedItemOpen
    ''' handlers tell the kinds apart with TypeOf.
    ''' </summary>
    Public Class GridLinkedAssociateEventArgs
        Inherits GridLinkedEventArgs

        Public Sub New(tag As String, ParamArray primaryIDs() As String)
            MyBase.New(tag, primaryIDs)
        End Sub

    End Class

    Public Class GridLinkedContactEventArgs
        Inherits GridLinkedEventArgs

        Public Sub New(tag As String, ParamArray primaryIDs() As String)
            MyBase.New(tag, primaryIDs)
        End Sub

    End Class

    ''' <summary>
    ''' Base of the linked variants; it carries the same Tag and IDs as GridEventArgs.
    ''' </summary>
    Public Class GridLinkedEventArgs
        Inherits GridEventArgs

        Public Sub New(tag As String, ParamArray primaryIDs() As String)
            MyBase.New(tag, primaryIDs)
        End Sub
    End Class

    ''' <summary>
    ''' Hooks only the BeforeDrawFocus phase and returns True there, telling the element that focus
    ''' drawing is done, so no focus rectangle is painted.
    ''' </summary>
    Public Class NoFocusRectDrawFilter
        Implements IUIElementDrawFilter

        Public Function DrawElement(drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement

            Return True

        End Function

        Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter

            Return DrawPhase.BeforeDrawFocus

        End Function

    End Class

    ''' <summary>
    ''' Recolours the text of selected grid cells according to where their appearance comes from;
    ''' the default painting does the rest.
    ''' </summary>
    Public Class SelectedCellForeColorDrawFilter
        Implements IUIElementDrawFilter

        Public Function DrawElement(drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement

            Select Case drawPhase

                Case DrawPhase.BeforeDrawForeground

                    Dim cell As UltraGridCell = TryCast(drawParams.Element.SelectableItem, UltraGridCell)

                    If cell IsNot Nothing Then

                        With cell

                            ' Applies to selected cells, cells in a selected row, and cells under
                            ' a selected header. The colour shows the source of the cell's
                            ' appearance: its own (Crimson), the row's cell appearance (Cyan) or
                            ' the column's (CadetBlue). With none of these the colour is left
                            ' alone, and the function returns False, so default drawing goes on
                            ' with the chosen colour.
                            If .Selected OrElse .Row.Selected OrElse .Column.Header.Selected Then

                                If .HasAppearance Then
                                    drawParams.AppearanceData.ForeColor = Color.Crimson
                                ElseIf .Row.HasCellAppearance Then
                                    drawParams.AppearanceData.ForeColor = Color.Cyan
                                ElseIf .Column.HasCellAppearance Then
                                    drawParams.AppearanceData.ForeColor = Color.CadetBlue
                                End If

                            End If

                        End With

                    End If

            End Select

        End Function

        ''' <summary>
        ''' Asks for BeforeDrawForeground only for text elements inside a grid cell; for any other
        ''' element the function falls through and returns DrawPhase's zero value, so nothing is
        ''' filtered.
        ''' </summary>
        Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter

            If TypeOf drawParams.Element Is TextUIElementBase AndAlso Not drawParams.Element.GetContext(GetType(UltraGridCell)) Is Nothing Then

                Return DrawPhase.BeforeDrawForeground

            Else

            End If

        End Function

    End Class

End Class
