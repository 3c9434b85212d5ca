Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
Partial Public Class renvarel_contactassociates_aspx
    Inherits Global.RENVAREL_ContactAssociates

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control138() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "ZipCode"
        column.FilterControlAltText = "Filter ZipCode column"
        column.HeaderText = "Zip Code"
        column.SortExpression = "ZipCode"
        column.UniqueName = "ZipCode"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control139(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control141(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control140() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Country"
        column.FilterControlAltText = "Filter Country column"
        column.HeaderText = "Country"
        column.SortExpression = "Country"
        column.UniqueName = "Country"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control141(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control143(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control142() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "AllPhoneNumbers"
        column.FilterControlAltText = "Filter AllPhoneNumbers column"
        column.HtmlEncode = True
        column.HeaderText = "Phone Numbers"
        column.SortExpression = "AllPhoneNumbers"
        column.UniqueName = "AllPhoneNumbers"
        column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(300.0R, UnitType.Pixel)
        __BuildControl__control143(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control145(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control144() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Email"
        column.FilterControlAltText = "Filter Email column"
        column.HtmlEncode = True
        column.HeaderText = "Email"
        column.SortExpression = "Email"
        column.UniqueName = "Email"
        column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(300.0R, UnitType.Pixel)
        __BuildControl__control145(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control147(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control146() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Salutation"
        column.FilterControlAltText = "Filter Salutation column"
        column.HtmlEncode = True
        column.HeaderText = "Salutation"
        column.SortExpression = "Salutation"
        column.UniqueName = "Salutation"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control147(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control149(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control148() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Suffix"
        column.FilterControlAltText = "Filter Suffix column"
        column.HtmlEncode = True
        column.HeaderText = "Suffix"
        column.SortExpression = "Suffix"
        column.UniqueName = "Suffix"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control149(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control151(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control150() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "FullName"
        column.FilterControlAltText = "Filter FullName column"
        column.HtmlEncode = True
        column.HeaderText = "Full Name"
        column.SortExpression = "FullName"
        column.UniqueName = "FullName"
        column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(300.0R, UnitType.Pixel)
        __BuildControl__control151(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control153(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control152() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Remarks"
        column.FilterControlAltText = "Filter Remarks column"
        column.HtmlEncode = True
        column.HeaderText = "Remarks"
        column.SortExpression = "Remarks"
        column.UniqueName = "Remarks"
        column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(300.0R, UnitType.Pixel)
        __BuildControl__control153(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control155(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control154() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "QBI_ImportOn"
        column.FilterControlAltText = "Filter QBI_ImportOn column"
        column.HeaderText = "Imported From QB"
        column.SortExpression = "QBI_ImportOn"
        column.UniqueName = "QBI_ImportOn"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.DataFormatString = "{0:d}"
        __BuildControl__control155(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control157(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control156() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "QBI_ExportOn"
        column.FilterControlAltText = "Filter QBI_ExportOn column"
        column.HeaderText = "Exported To QB"
        column.SortExpression = "QBI_ExportOn"
        column.UniqueName = "QBI_ExportOn"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.DataFormatString = "{0:d}"
        __BuildControl__control157(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control159(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control158() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "UpdatedOn"
        column.DataType = GetType(Date)
        column.FilterControlAltText = "Filter UpdatedOn column"
        column.HeaderText = "Updated On"
        column.SortExpression = "UpdatedOn"
        column.UniqueName = "UpdatedOn"
        column.DataFormatString = "{0:d}"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control159(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control161(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control160() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Updatedby"
        column.FilterControlAltText = "Filter Updatedby column"
        column.HtmlEncode = True
        column.HeaderText = "Updated By"
        column.SortExpression = "Updatedby"
        column.UniqueName = "Updatedby"
        column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
        column.ItemStyle.Width = New Unit(125.0R, UnitType.Pixel)
        __BuildControl__control161(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control106(ByVal columns As GridColumnCollection)
        Dim templateColumn As GridTemplateColumn = __BuildControl__control107()
        columns.Add(templateColumn)
        Dim column112 As GridBoundColumn = __BuildControl__control112()
        columns.Add(column112)
        Dim column114 As GridBoundColumn = __BuildControl__control114()
        columns.Add(column114)
        Dim column116 As GridBoundColumn = __BuildControl__control116()
        columns.Add(column116)
        Dim column118 As GridBoundColumn = __BuildControl__control118()
        columns.Add(column118)
        Dim column120 As GridBoundColumn = __BuildControl__control120()
        columns.Add(column120)
        Dim column122 As GridBoundColumn = __BuildControl__control122()
        columns.Add(column122)
        Dim column124 As GridBoundColumn = __BuildControl__control124()
        columns.Add(column124)
        Dim column126 As GridBoundColumn = __BuildControl__control126()
        columns.Add(column126)
        Dim column128 As GridBoundColumn = __BuildControl__control128()
        columns.Add(column128)
        Dim column130 As GridBoundColumn = __BuildControl__control130()
        columns.Add(column130)
        Dim column132 As GridBoundColumn = __BuildControl__control132()
        columns.Add(column132)
        Dim column134 As GridBoundColumn = __BuildControl__control134()
        columns.Add(column134)
        Dim column136 As GridBoundColumn = __BuildControl__control136()
        columns.Add(column136)
        Dim zipCodeColumn As GridBoundColumn = __BuildControl__control138()
        columns.Add(zipCodeColumn)
        Dim countryColumn As GridBoundColumn = __BuildControl__control140()
        columns.Add(countryColumn)
        Dim phoneNumbersColumn As GridBoundColumn = __BuildControl__control142()
        columns.Add(phoneNumbersColumn)
        Dim emailColumn As GridBoundColumn = __BuildControl__control144()
        columns.Add(emailColumn)
        Dim salutationColumn As GridBoundColumn = __BuildControl__control146()
        columns.Add(salutationColumn)
        Dim suffixColumn As GridBoundColumn = __BuildControl__control148()
        columns.Add(suffixColumn)
        Dim fullNameColumn As GridBoundColumn = __BuildControl__control150()
        columns.Add(fullNameColumn)
        Dim remarksColumn As GridBoundColumn = __BuildControl__control152()
        columns.Add(remarksColumn)
        Dim importedColumn As GridBoundColumn = __BuildControl__control154()
        columns.Add(importedColumn)
        Dim exportedColumn As GridBoundColumn = __BuildControl__control156()
        columns.Add(exportedColumn)
        Dim updatedOnColumn As GridBoundColumn = __BuildControl__control158()
        columns.Add(updatedOnColumn)
        Dim updatedByColumn As GridBoundColumn = __BuildControl__control160()
        columns.Add(updatedByColumn)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control163(ByVal editColumn As GridEditCommandColumn)
        editColumn.FilterControlAltText = "Filter EditCommandColumn column"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control162(ByVal settings As GridEditFormSettings)
        __BuildControl__control163(settings.EditColumn)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control164(ByVal style As GridTableItemStyle)
        style.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(ByVal tableView As GridTableView)
        tableView.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control57))
        tableView.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control81))
        tableView.CommandItemDisplay = GridCommandItemDisplay.Top
        tableView.ItemStyle.Wrap = False
        tableView.RowIndicatorColumn.ItemStyle.Wrap = False
        tableView.GroupLoadMode = GridGroupLoadMode.Client
        tableView.ClientDataKeyNames = New String() {"AssociateID"}
        tableView.TableLayout = GridTableLayout.Auto
        Dim rowIndicatorColumn As GridRowIndicatorColumn = __BuildControl__control103()
        tableView.RowIndicatorColumn = rowIndicatorColumn
        Dim expandColumn As GridExpandColumn = __BuildControl__control104()
        tableView.ExpandCollapseColumn = expandColumn
        __BuildControl__control105(tableView.PagerStyle)
        __BuildControl__control106(tableView.Columns)
        __BuildControl__control162(tableView.EditFormSettings)
        __BuildControl__control164(tableView.ItemStyle)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control166(ByVal pdf As GridPdfSettings)
        pdf.PageHeight = New Unit(420.0R, UnitType.Mm)
        pdf.PageWidth = New Unit(594.0R, UnitType.Mm)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control165(ByVal settings As GridExportSettings)
        settings.IgnorePaging = True
        settings.HideStructureColumns = True
        settings.ExportOnlyData = True
        settings.OpenInNewWindow = True
        __BuildControl__control166(settings.Pdf)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control168(ByVal clientEvents As GridClientEvents)
        clientEvents.OnRowDblClick = "OnRowDblClick"
        clientEvents.OnRowSelected = "CloseSearchPanes"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control169(ByVal selecting As GridSelecting)
        selecting.AllowRowSelect = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control170(ByVal scrolling As GridScrolling)
        scrolling.AllowScroll = True
        scrolling.UseStaticHeaders = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control171(ByVal resizing As GridResizing)
        resizing.AllowColumnResize = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control167(ByVal settings As GridClientSettings)
        settings.AllowGroupExpandCollapse = True
        settings.AllowDragToGroup = True
        settings.AllowColumnsReorder = True
        __BuildControl__control168(settings.ClientEvents)
        __BuildControl__control169(settings.Selecting)
        __BuildControl__control170(settings.Scrolling)
        __BuildControl__control171(settings.Resizing)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control172(ByVal menu As GridFilterMenu)
        menu.EnableImageSprites = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadGrid1() As RadGrid
        Dim grid As New RadGrid()
        RadGrid1 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "RadGrid1"
        grid.AllowFilteringByColumn = True
        grid.AllowPaging = True
        grid.PageSize = 15
        grid.AllowSorting = True
        grid.CellSpacing = 0
        grid.GridLines = System.Web.UI.WebControls.GridLines.None
        grid.ShowStatusBar = True
        grid.AutoGenerateColumns = False
        grid.Width = New Unit(99.0R, UnitType.Percentage)
        grid.Height = New Unit(99.0R, UnitType.Percentage)
        grid.ShowGroupPanel = True
        grid.AllowMultiRowSelection = False
        grid.EnableHeaderContextMenu = True
        __BuildControl__control55(grid.GroupingSettings)
        __BuildControl__control56(grid.MasterTableView)
        __BuildControl__control165(grid.ExportSettings)
        __BuildControl__control167(grid.ClientSettings)
        __BuildControl__control172(grid.FilterMenu)
        Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 17255, 20636, False})
        Return grid
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control173() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 37891, 18, True})
        Return literal
    End Function

End Class
End Namespace
