Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
Partial Public Class renvarel_contacts_aspx
  Inherits Global.RENVAREL_Contacts

  Private Shared __stringResource As Object
  Private Shared __fileDependencies As Object

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control179() As GridBoundColumn
    Dim column As GridBoundColumn = New GridBoundColumn()
    column.DataField = "Event04Date"
    column.FilterControlAltText = "Filter Event04Date column"
    column.HeaderText = "Event #4 Date"
    column.SortExpression = "Event04Date"
    column.UniqueName = "Event04Date"
    column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
    column.DataFormatString = "{0:d}"
    __BuildControl__control180(column.ItemStyle)
    Return column
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control182(ByVal style As TableItemStyle)
    style.Wrap = False
  End Sub

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control181() As GridBoundColumn
    Dim column As GridBoundColumn = New GridBoundColumn()
    column.DataField = "QBI_ImportOn"
    column.FilterControlAltText = "Filter QBI_ImportOn column"
    column.HeaderText = "Imported From QB"
    column.SortExpression = "QBI_ImportOn"
    column.UniqueName = "QBI_ImportOn"
    column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
    column.DataFormatString = "{0:d}"
    __BuildControl__control182(column.ItemStyle)
    Return column
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control184(ByVal style As TableItemStyle)
    style.Wrap = False
  End Sub

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control183() As GridBoundColumn
    Dim column As GridBoundColumn = New GridBoundColumn()
    column.DataField = "QBI_ExportOn"
    column.FilterControlAltText = "Filter QBI_ExportOn column"
    column.HeaderText = "Exported To QB"
    column.SortExpression = "QBI_ExportOn"
    column.UniqueName = "QBI_ExportOn"
    column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
    column.DataFormatString = "{0:d}"
    __BuildControl__control184(column.ItemStyle)
    Return column
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control186(ByVal style As TableItemStyle)
    style.Wrap = False
  End Sub

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control185() As GridBoundColumn
    Dim column As GridBoundColumn = New GridBoundColumn()
    column.DataField = "UpdatedOn"
    column.DataType = GetType(DateTime)
    column.FilterControlAltText = "Filter UpdatedOn column"
    column.HeaderText = "Updated On"
    column.SortExpression = "UpdatedOn"
    column.UniqueName = "UpdatedOn"
    column.DataFormatString = "{0:d}"
    column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
    __BuildControl__control186(column.ItemStyle)
    Return column
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control188(ByVal style As TableItemStyle)
    style.Wrap = False
  End Sub

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control187() As GridBoundColumn
    Dim column As GridBoundColumn = New GridBoundColumn()
    column.DataField = "Updatedby"
    column.FilterControlAltText = "Filter Updatedby column"
    column.HtmlEncode = True
    column.HeaderText = "Updated By"
    column.SortExpression = "Updatedby"
    column.UniqueName = "Updatedby"
    column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
    __BuildControl__control188(column.ItemStyle)
    Return column
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control115(ByVal columns As GridColumnCollection)
    columns.Add(__BuildControl__control116())
    columns.Add(__BuildControl__control121())
    columns.Add(__BuildControl__control123())
    columns.Add(__BuildControl__control125())
    columns.Add(__BuildControl__control127())
    columns.Add(__BuildControl__control129())
    columns.Add(__BuildControl__control131())
    columns.Add(__BuildControl__control133())
    columns.Add(__BuildControl__control135())
    columns.Add(__BuildControl__control137())
    columns.Add(__BuildControl__control139())
    columns.Add(__BuildControl__control141())
    columns.Add(__BuildControl__control143())
    columns.Add(__BuildControl__control145())
    columns.Add(__BuildControl__control147())
    columns.Add(__BuildControl__control149())
    columns.Add(__BuildControl__control151())
    columns.Add(__BuildControl__control153())
    columns.Add(__BuildControl__control155())
    columns.Add(__BuildControl__control157())
    columns.Add(__BuildControl__control159())
    columns.Add(__BuildControl__control161())
    columns.Add(__BuildControl__control163())
    columns.Add(__BuildControl__control165())
    columns.Add(__BuildControl__control167())
    columns.Add(__BuildControl__control169())
    columns.Add(__BuildControl__control171())
    columns.Add(__BuildControl__control173())
    columns.Add(__BuildControl__control175())
    columns.Add(__BuildControl__control177())
    columns.Add(__BuildControl__control179())
    columns.Add(__BuildControl__control181())
    columns.Add(__BuildControl__control183())
    columns.Add(__BuildControl__control185())
    columns.Add(__BuildControl__control187())
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control190(ByVal editColumn As GridEditCommandColumn)
    editColumn.FilterControlAltText = "Filter EditCommandColumn column"
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control189(ByVal settings As GridEditFormSettings)
    __BuildControl__control190(settings.EditColumn)
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control191(ByVal style As GridTableItemStyle)
    style.Wrap = False
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control65(ByVal tableView As GridTableView)
    tableView.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control66))
    tableView.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control90))
    tableView.CommandItemDisplay = GridCommandItemDisplay.Top
    tableView.ItemStyle.Wrap = False
    tableView.RowIndicatorColumn.ItemStyle.Wrap = False
    tableView.GroupLoadMode = GridGroupLoadMode.Client
    tableView.ClientDataKeyNames = New String() {"ContactID"}
    tableView.TableLayout = GridTableLayout.Auto
    tableView.RowIndicatorColumn = __BuildControl__control112()
    tableView.ExpandCollapseColumn = __BuildControl__control113()
    __BuildControl__control114(tableView.PagerStyle)
    __BuildControl__control115(tableView.Columns)
    __BuildControl__control189(tableView.EditFormSettings)
    __BuildControl__control191(tableView.ItemStyle)
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control193(ByVal pdf As GridPdfSettings)
    pdf.PageHeight = New Unit(420.0, UnitType.Mm)
    pdf.PageWidth = New Unit(594.0, UnitType.Mm)
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control192(ByVal exportSettings As GridExportSettings)
    exportSettings.IgnorePaging = True
    exportSettings.HideStructureColumns = True
    exportSettings.ExportOnlyData = True
    exportSettings.OpenInNewWindow = True
    __BuildControl__control193(exportSettings.Pdf)
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control195(ByVal clientEvents As GridClientEvents)
    clientEvents.OnRowDblClick = "OnRowDblClick"
    clientEvents.OnRowSelected = "CloseSearchPanes"
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control196(ByVal selecting As GridSelecting)
    selecting.AllowRowSelect = True
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control197(ByVal scrolling As GridScrolling)
    scrolling.AllowScroll = True
    scrolling.UseStaticHeaders = True
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control198(ByVal resizing As GridResizing)
    resizing.AllowColumnResize = True
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control194(ByVal clientSettings As GridClientSettings)
    clientSettings.AllowGroupExpandCollapse = True
    clientSettings.AllowDragToGroup = True
    clientSettings.AllowColumnsReorder = True
    __BuildControl__control195(clientSettings.ClientEvents)
    __BuildControl__control196(clientSettings.Selecting)
    __BuildControl__control197(clientSettings.Scrolling)
    __BuildControl__control198(clientSettings.Resizing)
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControl__control199(ByVal filterMenu As GridFilterMenu)
    filterMenu.EnableImageSprites = False
  End Sub

  <DebuggerNonUserCode()>
  Private Function __BuildControlRadGrid1() As RadGrid
    Dim grid As RadGrid = New RadGrid()
    RadGrid1 = grid
    grid.ApplyStyleSheetSkin(Me)
    grid.ID = "RadGrid1"
    grid.AllowFilteringByColumn = True
    grid.AllowPaging = True
    grid.PageSize = 15
    grid.AllowSorting = True
    grid.CellSpacing = 0
    grid.GridLines = GridLines.None
    grid.ShowStatusBar = True
    grid.AutoGenerateColumns = False
    grid.Width = New Unit(99.0, UnitType.Percentage)
    grid.Height = New Unit(99.0, UnitType.Percentage)
    grid.ShowGroupPanel = True
    grid.AllowMultiRowSelection = False
    grid.EnableHeaderContextMenu = True
    __BuildControl__control64(grid.GroupingSettings)
    __BuildControl__control65(grid.MasterTableView)
    __BuildControl__control192(grid.ExportSettings)
    __BuildControl__control194(grid.ClientSettings)
    __BuildControl__control199(grid.FilterMenu)
    Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 20730, 24019, False})
    Return grid
  End Function

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control200() As LiteralControl
    Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            ")
    Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 44749, 14, True})
    Return literal
  End Function

  <DebuggerNonUserCode()>
  Private Function __BuildControlRadPane2() As RadPane
    Dim pane As RadPane = New RadPane()
    RadPane2 = pane
    pane.ApplyStyleSheetSkin(Me)
    pane.ID = "RadPane2"
    pane.Scrolling = SplitterPaneScrolling.X
    Dim literal As LiteralControl = __BuildControl__control63()
    Dim parser As IParserAccessor = pane
    parser.AddParsedSubObject(literal)
    parser.AddParsedSubObject(__BuildControlRadGrid1())
    parser.AddParsedSubObject(__BuildControl__control200())
    Me.__PageInspector_SetTraceData(New Object() {pane, Nothing, 20649, 24132, False})
    Return pane
  End Function

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control201() As LiteralControl
    Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
    Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 44781, 10, True})
    Return literal
  End Function

  <DebuggerNonUserCode()>
  Private Function __BuildControlRadSplitter1() As RadSplitter
    Dim splitter As RadSplitter = New RadSplitter()
    RadSplitter1 = splitter
    splitter.TemplateControl = Me
    splitter.ApplyStyleSheetSkin(Me)
    splitter.ID = "RadSplitter1"
    splitter.Width = New Unit(99.0, UnitType.Percentage)
    splitter.OnClientLoad = "SplitterLoaded"
    Dim parser As IParserAccessor = splitter
    parser.AddParsedSubObject(__BuildControl__control17())
    parser.AddParsedSubObject(__BuildControlRadPane1())
    parser.AddParsedSubObject(__BuildControl__control62())
    parser.AddParsedSubObject(__BuildControlRadPane2())
    parser.AddParsedSubObject(__BuildControl__control201())
    Me.__PageInspector_SetTraceData(New Object() {splitter, Nothing, 4387, 40426, False})
    Return splitter
  End Function

  <DebuggerNonUserCode()>
  Private Function __BuildControl__control202() As LiteralControl
    Dim literal As LiteralControl = New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
    literal.TemplateControl = Me
    Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 44813, 14, True})
    Return literal
  End Function

  <DebuggerNonUserCode()>
  Private Sub __BuildControlContent2(ByVal container As Control)
    Dim literal As LiteralControl = __BuildControl__control3()
    Dim parser As IParserAccessor = container
    parser.AddParsedSubObject(literal)
    parser.AddParsedSubObject(__BuildControl__control4())
    parser.AddParsedSubObject(__BuildControl__control5())
    parser.AddParsedSubObject(__BuildControlRadPersistenceManager1())
    parser.AddParsedSubObject(__BuildControl__control8())
    parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
    parser.AddParsedSubObject(__BuildControl__control13())
    parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
    parser.AddParsedSubObject(__BuildControl__control15())
    parser.AddParsedSubObject(__BuildControllblInfo())
    parser.AddParsedSubObject(__BuildControl__control16())
    parser.AddParsedSubObject(__BuildControlRadSplitter1())
    parser.AddParsedSubObject(__BuildControl__control202())
  End Sub

  <DebuggerNonUserCode()>
  Private Sub __BuildControlTree(ByVal target As renvarel_contacts_aspx)
    target.Title = "Contacts Data Management Center"
    target.MasterPageFile = "~/Results.master"
    Me.InitializeCulture()
    Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
    Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
    Dim parser As IParserAccessor = target
    parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    parser.AddParsedSubObject(New LiteralControl(vbCrLf))
  End Sub

  <DebuggerNonUserCode()>
  Protected Overrides Sub FrameworkInitialize()
    MyBase.FrameworkInitialize()
    Me.SetStringResourcePointer(__stringResource, 0)
    __BuildControlTree(Me)
    Me.AddWrappedFileDependencies(__fileDependencies)
    Me.Request.ValidateInput()
  End Sub

  <DebuggerNonUserCode()>
  Public Overrides Function GetTypeHashCode() As Integer
    Return 693210489
  End Function

  <DebuggerNonUserCode()>
  Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
    MyBase.ProcessRequest(context)
  End Sub
End Class
End Namespace
