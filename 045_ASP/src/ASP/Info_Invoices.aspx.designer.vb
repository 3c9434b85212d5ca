Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class info_info_invoices_aspx
    Inherits Global.Info_Invoices

    Private Shared s_initialized As Boolean
    Private Shared s_fileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Info/Info_Invoices.aspx"
        If Not s_initialized Then
            Dim dependencies(3) As String
            dependencies(0) = "~/Info/Info_Invoices.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/Info/Info_Invoices.aspx.vb"
            s_fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            s_initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Shared Function Indent(count As Integer) As String
        Return New String(ControlChars.Tab, count)
    End Function

    Private Function BuildLiteral(text As String) As LiteralControl
        Dim literal As New LiteralControl(text)
        literal.TemplateControl = Me
        Return literal
    End Function

    Private Sub BuildHeadContent(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(BuildLiteral(vbCrLf))
    End Sub

    Private Function BuildRadCodeBlock1() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        RadCodeBlock1 = codeBlock
        codeBlock.TemplateControl = Me
        codeBlock.ID = "RadCodeBlock1"
        codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderRadCodeBlock1))
        Return codeBlock
    End Function

    Private Sub RenderRadCodeBlock1(writer As HtmlTextWriter, parameterContainer As Control)
        writer.Write(vbCrLf & vbCrLf & Indent(2) & "<script type=""text/javascript"">" & vbCrLf &
                     Indent(3) & "function OnRowDblClick(sender, args) {" & vbCrLf &
                     Indent(4) & "__doPostBack(""")
        writer.Write(RadGrid1.UniqueID)
        writer.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""InvoiceID""));" & vbCrLf &
                     Indent(3) & "}" & vbCrLf &
                     Indent(2) & "</script>" & vbCrLf & vbCrLf & vbTab)
    End Sub

    Private Function BuildHiddenMenu() As HiddenField
        Dim field As New HiddenField()
        HiddenMenu = field
        field.TemplateControl = Me
        field.ID = "HiddenMenu"
        Return field
    End Function

    Private Function BuildSearchTypeLabel() As Label
        Dim label As New Label()
        lblSearchType = label
        label.TemplateControl = Me
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblSearchType"
        label.Text = "0"
        label.Visible = False
        Return label
    End Function

    Private Function BuildLabel2() As Label
        Dim label As New Label()
        Label2 = label
        label.TemplateControl = Me
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label2"
        label.CssClass = "ValroRixText"
        label.Font.Bold = True
        label.ForeColor = System.Drawing.Color.Red
        Return label
    End Function

    Private Function BuildCommandButton(id As String, commandName As String, toolTip As String, text As String, iconUrl As String) As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = id
        button.CommandName = commandName
        button.ToolTip = toolTip
        button.Text = text
        button.Icon.PrimaryIconUrl = iconUrl
        Return button
    End Function

    Private Sub BuildCommandItemTemplate(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & New String(" "c, 24)))
        parser.AddParsedSubObject(BuildCommandButton("cmdExportExcel", "ExportExcel", "Export to Excel", "Export to Excel", "~/IMAGES/RENVAREL/export_excel_16x16.png"))
        parser.AddParsedSubObject(BuildLiteral("&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & New String(" "c, 24)))
        parser.AddParsedSubObject(BuildCommandButton("cmdExportPDF", "ExportPDF", "Export to PDF", "Export to PDF", "~/IMAGES/RENVAREL/export_acrobat_16x16.png"))
        parser.AddParsedSubObject(BuildLiteral("&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & New String(" "c, 24)))
        parser.AddParsedSubObject(BuildCommandButton("cmdOpenInvoicePayment", "OpenInvoicePayment", "Pay Open Invoices", "Pay Open Invoices", "~/IMAGES/RENVAREL/issue_payment_16x16.png"))
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & Indent(5)))
    End Sub

    Private Function BuildRowIndicatorColumn() As GridRowIndicatorColumn
        Dim column As New GridRowIndicatorColumn()
        column.FilterControlAltText = "Filter RowIndicator column"
        Return column
    End Function

    Private Function BuildExpandCollapseColumn() As GridExpandColumn
        Dim column As New GridExpandColumn()
        column.FilterControlAltText = "Filter ExpandColumn column"
        Return column
    End Function

    Private Function BuildBoundColumn(dataField As String, headerText As String, dataFormatString As String, headerWidth As Double, htmlEncode As Boolean) As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = dataField
        column.FilterControlAltText = "Filter " & dataField & " column"
        column.HeaderText = headerText
        column.SortExpression = dataField
        column.UniqueName = dataField
        If dataFormatString IsNot Nothing Then
            column.DataFormatString = dataFormatString
        End If
        column.HeaderStyle.Width = New Unit(headerWidth, UnitType.Pixel)
        If htmlEncode Then
            column.HtmlEncode = True
        End If
        column.ItemStyle.Wrap = False
        Return column
    End Function

    Private Sub BuildColumns(columns As GridColumnCollection)
        columns.Add(BuildBoundColumn("DisplayName", "Contact Display Name", Nothing, 300, True))
        columns.Add(BuildBoundColumn("InvoiceID", "Invoice ID", Nothing, 125, False))
        columns.Add(BuildBoundColumn("InvoiceDate", "Invoice Date", "{0:d}", 125, False))
        columns.Add(BuildBoundColumn("DueDate", "Due Date", "{0:d}", 125, False))
        columns.Add(BuildBoundColumn("PurchaseOrder", "Purchase Order", Nothing, 125, False))
        columns.Add(BuildBoundColumn("InvoiceAmount", "Invoice Total", "{0:c}", 125, False))
        columns.Add(BuildBoundColumn("TaxAmount", "Tax Amount", "{0:c}", 125, False))
        columns.Add(BuildBoundColumn("PaymentAmount", "Payment Amount", "{0:c}", 125, False))
        columns.Add(BuildBoundColumn("BalanceDueAmount", "Balance Due", "{0:c}", 125, False))
        columns.Add(BuildBoundColumn("SalesRep", "Sales Rep.", Nothing, 125, True))
        columns.Add(BuildBoundColumn("CategoryCode", "Proj./Opp. Code", Nothing, 125, True))
        columns.Add(BuildBoundColumn("PrintedDate", "Printed Date", "{0:d}", 125, False))
        columns.Add(BuildBoundColumn("Term", "Term", Nothing, 125, True))
        columns.Add(BuildBoundColumn("TaxRate", "% Tax Rate", "{0:F2}", 125, False))
    End Sub

    Private Sub BuildMasterTableView(tableView As GridTableView)
        tableView.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildCommandItemTemplate))
        tableView.CommandItemDisplay = GridCommandItemDisplay.Top
        tableView.ItemStyle.Wrap = False
        tableView.GroupLoadMode = GridGroupLoadMode.Client
        tableView.ClientDataKeyNames = New String() {"InvoiceID"}
        tableView.TableLayout = GridTableLayout.Auto
        tableView.RowIndicatorColumn = BuildRowIndicatorColumn()
        tableView.RowIndicatorColumn.ItemStyle.Wrap = False
        tableView.ExpandCollapseColumn = BuildExpandCollapseColumn()
        BuildColumns(tableView.Columns)
        tableView.HeaderStyle.Wrap = False
        tableView.ItemStyle.Wrap = False
    End Sub

    Private Function BuildRadGrid1() As RadGrid
        Dim grid As New RadGrid()
        RadGrid1 = grid
        grid.TemplateControl = Me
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
        grid.Height = New Unit(550, UnitType.Pixel)
        grid.Width = New Unit(99, UnitType.Percentage)
        grid.ShowGroupPanel = True
        grid.AllowMultiRowSelection = False
        CType(grid, IAttributeAccessor).SetAttribute("Style", "min-width: 2000px;")

        grid.GroupingSettings.CaseSensitive = False

        grid.PagerStyle.AlwaysVisible = True
        grid.PagerStyle.PageButtonCount = 20
        grid.PagerStyle.Mode = GridPagerMode.Advanced
        grid.PagerStyle.Position = GridPagerPosition.Bottom

        BuildMasterTableView(grid.MasterTableView)

        grid.ExportSettings.IgnorePaging = True
        grid.ExportSettings.HideStructureColumns = True
        grid.ExportSettings.ExportOnlyData = True
        grid.ExportSettings.OpenInNewWindow = True
        grid.ExportSettings.Pdf.PageHeight = New Unit(420, UnitType.Mm)
        grid.ExportSettings.Pdf.PageWidth = New Unit(594, UnitType.Mm)

        grid.ClientSettings.AllowGroupExpandCollapse = True
        grid.ClientSettings.AllowDragToGroup = True
        grid.ClientSettings.ClientEvents.OnRowDblClick = "OnRowDblClick"
        grid.ClientSettings.Selecting.AllowRowSelect = True
        grid.ClientSettings.Scrolling.AllowScroll = True
        grid.ClientSettings.Scrolling.UseStaticHeaders = True
        grid.ClientSettings.Resizing.AllowColumnResize = True

        grid.FilterMenu.EnableImageSprites = False
        Return grid
    End Function

    Private Sub BuildMainContent(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & vbTab))
        parser.AddParsedSubObject(BuildRadCodeBlock1())
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & vbTab & "<div id=""Div1"">" & vbCrLf & Indent(2)))
        parser.AddParsedSubObject(BuildHiddenMenu())
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & Indent(2) & "<div>" & vbCrLf & Indent(3)))
        parser.AddParsedSubObject(BuildSearchTypeLabel())
        parser.AddParsedSubObject(BuildLiteral(vbCrLf &
            Indent(2) & "</div>" & vbCrLf &
            Indent(2) & "<br />" & vbCrLf &
            Indent(2) & "<div style=""left: 35px; position: absolute"">" & vbCrLf &
            Indent(3) & "<table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            Indent(4) & "<tr>" & vbCrLf &
            Indent(5) & "<td>" & vbCrLf &
            Indent(6) & "<b>Invoices</b>" & vbCrLf &
            Indent(5) & "</td>" & vbCrLf &
            Indent(4) & "</tr>" & vbCrLf &
            Indent(4) & "<tr>" & vbCrLf &
            Indent(4) & "</tr>" & vbCrLf &
            Indent(3) & "</table>" & vbCrLf &
            Indent(2) & "</div>" & vbCrLf &
            Indent(2) & "<br />" & vbCrLf &
            Indent(2)))
        parser.AddParsedSubObject(BuildLabel2())
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & Indent(2) & "<br />" & vbCrLf & Indent(3)))
        parser.AddParsedSubObject(BuildRadGrid1())
        parser.AddParsedSubObject(BuildLiteral(vbCrLf & vbTab & "</div>" & vbCrLf))
    End Sub

    Private Sub BuildControlTree(pageControl As info_info_invoices_aspx)
        pageControl.Title = "Invoices"
        pageControl.MasterPageFile = "~/Results.master"
        Me.InitializeCulture()
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHeadContent)))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildMainContent)))
        Dim parser As IParserAccessor = pageControl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
        Me.AddWrappedFileDependencies(s_fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return 363096506
    End Function

    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
