' Builds the reports page's control tree in code instead of parsing markup. The page uses the
' Results.master master page, fills its two content placeholders, and lays out labels, a toolbar,
' a page-size box with validators, the report DataGrid with its search footer, a pager user
' control and a validation summary. Each Build function creates one control, stores it in the
' matching field inherited from Reports, configures it and returns it, and BuildMainContent
' appends these in render order between literal HTML fragments. Grid cells are filled late: each
' template control gets a DataBinding handler that reads a named field from its row's DataItem, or
' refills a footer search box from GetValue. FrameworkInitialize drives the whole sequence on
' every request, while the file-dependency list is built once and kept in shared fields.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Pin = Solberix.Components.Web.pinToolbar

Namespace ASP

    ''' <summary>
    ''' Page class for ~/Reports.aspx. It inherits the code-behind type Reports, which must declare
    ''' every field assigned below (lblUser, dgReportList, dgPager and so on) and the handlers wired
    ''' here (ManageRecords, Clickable, GetValue). Implementing the IRequiresSessionState marker
    ''' makes ASP.NET give requests for this page read-write session state.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class reports_aspx
        Inherits Global.Reports
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared across all instances, so the dependency setup in the constructor runs only while
        ''' this flag is still False, normally just for the first page object created in the
        ''' application domain.
        ''' </summary>
        Private Shared pageInitialized As Boolean
        ''' <summary>
        ''' Stays Nothing. It is handed to SetStringResourcePointer in FrameworkInitialize together
        ''' with an offset of 0.
        ''' </summary>
        Private Shared pageStringResource As Object
        ''' <summary>
        ''' Wrapped list of the six source files this page depends on. AddWrappedFileDependencies
        ''' registers it on every request, so editing any of those files makes ASP.NET discard and
        ''' rebuild the page.
        ''' </summary>
        Private Shared pageFileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set per instance, not inside the guard, because every page object needs its own
            ' virtual path for resolving "~/" URLs and relative paths.
            AppRelativeVirtualPath = "~/Reports.aspx"
            If Not pageInitialized Then
                pageStringResource = Nothing
                ' VB array bounds are inclusive, so dependencies(5) holds six entries, indexes 0
                ' to 5, and all of them are filled below. Adding a dependency means raising the
                ' bound as well.
                Dim dependencies(5) As String
                dependencies(0) = "~/Reports.aspx"
                dependencies(1) = "~/Reports.aspx.vb"
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                dependencies(4) = "~/DataGridPager.ascx"
                dependencies(5) = "~/DataGridPager.ascx.vb"
                ' Computed once and reused by later instances through the shared field, so the
                ' wrapping is not repeated per request.
                pageFileDependencies = GetWrappedFileDependencies(dependencies)
                pageInitialized = True
            End If
            ' HttpServerUtility.ScriptTimeout is measured in seconds. It is set on every
            ' construction, outside the one-time guard, so each request to this page gets the same
            ' limit.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False switches off AutoEventWireup for this page. Methods in Reports named
        ''' like Page_Load are not bound by name, so their handlers must be attached explicitly, for
        ''' example with a Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Wraps a markup fragment in a LiteralControl owned by this page. All static HTML between
        ''' the server controls in the head, the toolbar area and the grid templates goes through
        ''' this helper.
        ''' </summary>
        Private Function BuildLiteral(text As String) As LiteralControl
            Dim newLiteral As New LiteralControl(text)
            newLiteral.TemplateControl = Me
            Return newLiteral
        End Function

        ''' <summary>
        ''' Every Control implements IParserAccessor, so the cast cannot fail for a real control.
        ''' Children are added in argument order, and that order is the render order; passing no
        ''' children adds nothing.
        ''' </summary>
        Private Sub AddParsedControls(container As Control, ParamArray children() As Control)
            Dim parser As IParserAccessor = container
            For Each child As Control In children
                parser.AddParsedSubObject(child)
            Next
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildHeadContent(container As Control)
            ' The "head" placeholder only gets a line break, so the master page's own head content
            ' is the only head markup on this page.
            AddParsedControls(container, BuildLiteral(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildLblUser() As Label
            ' Stored in the inherited field before it is configured, so code-behind that uses
            ' lblUser works on this same instance. The skin is applied first so that the font
            ' settings below override any skin values.
            Dim userLabel As New Label()
            lblUser = userLabel
            userLabel.TemplateControl = Me
            userLabel.ApplyStyleSheetSkin(Me)
            userLabel.ID = "lblUser"
            userLabel.Font.Size = FontUnit.Smaller
            userLabel.Font.Italic = True
            Return userLabel
        End Function

        ''' <summary>
        ''' Image-only spacer for the top toolbar. Separators are not kept in fields and have no ID.
        ''' </summary>
        Private Function CreateSeparator(imageUrl As String) As Pin.Separator
            Dim separator As New Pin.Separator()
            separator.ImageUrl = imageUrl
            Return separator
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTboAdvSearch() As Pin.Button
            ' Hidden by default, so the Advanced Search button only shows if code-behind sets
            ' tboAdvSearch.Visible to True. Each toolbar button carries its own Tag string
            ' (ADVSEARCH, FILTER, RETURN).
            Dim toolButton As New Pin.Button()
            tboAdvSearch = toolButton
            toolButton.ImageUrl = "../images/AdvSearch.gif"
            toolButton.Tag = "ADVSEARCH"
            toolButton.Id = "tboAdvSearch"
            toolButton.ToolTip = "Advanced Search"
            toolButton.Visible = False
            Return toolButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTboFilter() As Pin.Button
            Dim toolButton As New Pin.Button()
            tboFilter = toolButton
            toolButton.ImageUrl = "../images/Filter.gif"
            toolButton.Tag = "FILTER"
            toolButton.Id = "tboFilter"
            toolButton.ToolTip = "Select Filter"
            Return toolButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTboReturn() As Pin.Button
            Dim toolButton As New Pin.Button()
            tboReturn = toolButton
            toolButton.ImageUrl = "../images/Exit.gif"
            toolButton.Tag = "RETURN"
            toolButton.Id = "tboReturn"
            toolButton.ToolTip = "Return"
            Return toolButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTopToolbar() As Pin.Toolbar
            ' Items render left to right in the order added: begin cap, Advanced Search,
            ' separator, Filter, separator, Return. Action stores the string
            ' "onToolbarButtonClick" for the toolbar.
            Dim bar As New Pin.Toolbar()
            bar.Action = "onToolbarButtonClick"
            bar.Items.Add(CreateSeparator("design/image/style3/tbbegin.gif"))
            bar.Items.Add(BuildTboAdvSearch())
            bar.Items.Add(CreateSeparator("design/image/style3/separator.gif"))
            bar.Items.Add(BuildTboFilter())
            bar.Items.Add(CreateSeparator("design/image/style3/separator.gif"))
            bar.Items.Add(BuildTboReturn())
            Return bar
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildToolbarTop() As Pin.pinToolbar
            ' Outer toolbar control, 40 pixels high and spanning the full cell width. It holds the
            ' single inner Toolbar built by BuildTopToolbar.
            Dim toolbarControl As New Pin.pinToolbar()
            ToolbarTop = toolbarControl
            toolbarControl.TemplateControl = Me
            toolbarControl.ApplyStyleSheetSkin(Me)
            toolbarControl.ID = "ToolbarTop"
            toolbarControl.Height = New Unit(40.0, UnitType.Pixel)
            toolbarControl.Width = New Unit(100.0, UnitType.Percentage)
            toolbarControl.Visible = True
            toolbarControl.Items.Add(BuildTopToolbar())
            Return toolbarControl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblTitle() As Label
            Dim titleLabel As New Label()
            lblTitle = titleLabel
            titleLabel.TemplateControl = Me
            titleLabel.ApplyStyleSheetSkin(Me)
            titleLabel.ID = "lblTitle"
            titleLabel.Font.Bold = True
            titleLabel.Font.Size = FontUnit.Larger
            ' Label's own AddParsedSubObject turns a lone LiteralControl into its Text instead of
            ' adding a child, so "Reports" becomes lblTitle.Text and code-behind can simply
            ' overwrite it.
            AddParsedControls(titleLabel, New LiteralControl("Reports"))
            Return titleLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblErrors() As Label
            Dim errorsLabel As New Label()
            lblErrors = errorsLabel
            errorsLabel.TemplateControl = Me
            errorsLabel.ApplyStyleSheetSkin(Me)
            errorsLabel.ID = "lblErrors"
            errorsLabel.Font.Bold = True
            errorsLabel.Font.Size = FontUnit.Smaller
            errorsLabel.ForeColor = System.Drawing.Color.Red
            errorsLabel.Visible = False
            ' Starts hidden with placeholder text. Code-behind has to set both Text and Visible
            ' for an error to appear in red.
            AddParsedControls(errorsLabel, New LiteralControl("Errors will appear here"))
            Return errorsLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblSelection() As Label
            Dim selectionLabel As New Label()
            lblSelection = selectionLabel
            selectionLabel.TemplateControl = Me
            selectionLabel.ApplyStyleSheetSkin(Me)
            selectionLabel.ID = "lblSelection"
            selectionLabel.Font.Bold = True
            selectionLabel.Font.Size = FontUnit.Smaller
            selectionLabel.CssClass = "ValroRixText"
            ' The line break and 24 spaces collapse to a single space in HTML, so this renders as
            ' "Selection Criteria:" with a leading non-breaking space.
            AddParsedControls(selectionLabel, New LiteralControl("&nbsp;Selection " & vbCrLf & Space(24) & "Criteria:"))
            Return selectionLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblSelectionCriteria() As Label
            Dim criteriaLabel As New Label()
            lblSelectionCriteria = criteriaLabel
            criteriaLabel.TemplateControl = Me
            criteriaLabel.ApplyStyleSheetSkin(Me)
            criteriaLabel.ID = "lblSelectionCriteria"
            criteriaLabel.Font.Italic = True
            criteriaLabel.CssClass = "ValroRixText"
            ' Initial criteria text; once whitespace is collapsed it displays as "{Include All
            ' Records}".
            AddParsedControls(criteriaLabel, New LiteralControl("{Include " & vbCrLf & Space(24) & "All Records}"))
            Return criteriaLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblPageSize() As Label
            Dim pageSizeLabel As New Label()
            lblPageSize = pageSizeLabel
            pageSizeLabel.TemplateControl = Me
            pageSizeLabel.ApplyStyleSheetSkin(Me)
            pageSizeLabel.ID = "lblPageSize"
            ' TabIndex is a Short, hence the S suffix on the literal. Label1 below uses the same
            ' tab index, 4.
            pageSizeLabel.TabIndex = 4S
            pageSizeLabel.CssClass = "ValroRixText"
            AddParsedControls(pageSizeLabel, New LiteralControl("Show&nbsp;"))
            Return pageSizeLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtbPageSize() As TextBox
            Dim pageSizeBox As New TextBox()
            txtbPageSize = pageSizeBox
            pageSizeBox.TemplateControl = Me
            pageSizeBox.ApplyStyleSheetSkin(Me)
            pageSizeBox.ID = "txtbPageSize"
            pageSizeBox.TabIndex = 5S
            pageSizeBox.Width = New Unit(30.0, UnitType.Pixel)
            pageSizeBox.CssClass = "ValroRixTextBox"
            ' AutoPostBack posts the form as soon as the value changes and focus leaves the box.
            ' The default page size is "20", which lies inside the 1 to 100 range checked below.
            pageSizeBox.AutoPostBack = True
            pageSizeBox.Text = "20"
            Return pageSizeBox
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLabel1() As Label
            Dim perPageLabel As New Label()
            Label1 = perPageLabel
            perPageLabel.TemplateControl = Me
            perPageLabel.ApplyStyleSheetSkin(Me)
            perPageLabel.ID = "Label1"
            perPageLabel.TabIndex = 4S
            perPageLabel.CssClass = "ValroRixText"
            AddParsedControls(perPageLabel, New LiteralControl("&nbsp;reports " & vbCrLf & Space(24) & "per page."))
            Return perPageLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildReqtxtbPageSize() As RequiredFieldValidator
            ' Display None means the message never renders beside the box; it only reaches the
            ' user through the vsFilters summary and its message box.
            Dim validator As New RequiredFieldValidator()
            reqtxtbPageSize = validator
            validator.TemplateControl = Me
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "reqtxtbPageSize"
            validator.CssClass = "ValroRixText"
            validator.Display = ValidatorDisplay.None
            validator.ControlToValidate = "txtbPageSize"
            validator.ErrorMessage = "Please specify the page size."
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRngtxtbPageSize() As RangeValidator
            ' The range is compared as integers, so "0", "101" and "abc" all fail, while "100"
            ' passes. A RangeValidator treats empty input as valid, which is why the
            ' RequiredFieldValidator above exists alongside it.
            Dim validator As New RangeValidator()
            rngtxtbPageSize = validator
            validator.TemplateControl = Me
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "rngtxtbPageSize"
            validator.CssClass = "ValroRixText"
            validator.Display = ValidatorDisplay.None
            validator.ControlToValidate = "txtbPageSize"
            validator.ErrorMessage = "Please specify a page size between 1 and 100."
            validator.MinimumValue = "1"
            validator.MaximumValue = "100"
            validator.Type = ValidationDataType.Integer
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblSelect() As Label
            Dim selectLabel As New Label()
            lblSelect = selectLabel
            selectLabel.TemplateControl = Me
            selectLabel.ApplyStyleSheetSkin(Me)
            selectLabel.ID = "lblSelect"
            selectLabel.TabIndex = 8S
            selectLabel.CssClass = "ValroRixText"
            AddParsedControls(selectLabel, New LiteralControl("&nbsp;"))
            Return selectLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblCount() As Label
            ' Starts empty and bold; its text is left for code-behind to set.
            Dim countLabel As New Label()
            lblCount = countLabel
            countLabel.TemplateControl = Me
            countLabel.ApplyStyleSheetSkin(Me)
            countLabel.ID = "lblCount"
            countLabel.TabIndex = 11S
            countLabel.CssClass = "ValroRixText"
            countLabel.Font.Bold = True
            Return countLabel
        End Function

        ''' <summary>
        ''' Shared factory for the grid's display cells: a read-only, borderless, transparent text
        ''' box at 100% of the cell width. Because long values can be clipped by the box, each
        ''' binding handler also puts the full value in ToolTip.
        ''' </summary>
        Private Function CreateDisplayTextBox(id As String) As TextBox
            Dim box As New TextBox()
            box.TemplateControl = Me
            box.ApplyStyleSheetSkin(Me)
            box.ID = id
            box.CssClass = "rforwtext"
            box.Width = New Unit(100.0, UnitType.Percentage)
            box.ForeColor = System.Drawing.Color.Navy
            box.ReadOnly = True
            box.BorderStyle = BorderStyle.None
            box.BorderWidth = New Unit(0.0, UnitType.Pixel)
            box.BackColor = System.Drawing.Color.Transparent
            Return box
        End Function

        ''' <summary>
        ''' Factory for the footer search boxes. The width is given per column: 100% for most
        ''' columns, 50% for Description.
        ''' </summary>
        Private Function CreateSearchTextBox(id As String, widthPercent As Double) As TextBox
            Dim box As New TextBox()
            box.TemplateControl = Me
            box.ApplyStyleSheetSkin(Me)
            box.ID = id
            box.Width = New Unit(widthPercent, UnitType.Percentage)
            box.CssClass = "ValroRixText"
            box.ForeColor = System.Drawing.Color.Navy
            Return box
        End Function

        ''' <summary>
        ''' RegularExpressionValidator passes only when the match starts at index 0 and covers the
        ''' whole input. With "^[\w]{1,20}", "Sales" passes, "ab-c" fails and a 21-character word
        ''' fails. Empty input is not checked at all.
        ''' </summary>
        Private Function CreateSearchValidator(id As String, controlToValidate As String, errorMessage As String, expression As String) As RegularExpressionValidator
            Dim validator As New RegularExpressionValidator()
            validator.TemplateControl = Me
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = id
            validator.CssClass = "ValroRixText"
            validator.Display = ValidatorDisplay.None
            validator.ControlToValidate = controlToValidate
            validator.ErrorMessage = errorMessage
            validator.ValidationExpression = expression
            Return validator
        End Function

        ''' <summary>
        ''' Factory for row command buttons. Clicking one bubbles its CommandName up to the
        ''' DataGrid's ItemCommand event, which is wired to ManageRecords. CommandArgument is filled
        ''' in later, during data binding.
        ''' </summary>
        Private Function CreateImageButton(id As String, toolTip As String, commandName As String, imageUrl As String) As ImageButton
            Dim commandButton As New ImageButton()
            commandButton.TemplateControl = Me
            commandButton.ApplyStyleSheetSkin(Me)
            commandButton.ID = id
            commandButton.ToolTip = toolTip
            commandButton.CommandName = commandName
            commandButton.ImageUrl = imageUrl
            Return commandButton
        End Function

        ' Report ID column

        <DebuggerNonUserCode()>
        Private Sub BuildIdItemTemplate(container As Control)
            ' Sized for two static strings and one data-bound slot. It renders static 0, then the
            ' bound value, then static 1, so the ReportID ends up between the indentation
            ' whitespace.
            Dim boundLiteral As New DataBoundLiteralControl(2, 1)
            boundLiteral.TemplateControl = Me
            boundLiteral.SetStaticString(0, vbCrLf & StrDup(9, vbTab))
            boundLiteral.SetStaticString(1, vbCrLf & StrDup(8, vbTab))
            ' The literal has no value until the grid binds, because only then does DataItem exist
            ' for the row.
            AddHandler boundLiteral.DataBinding, AddressOf BindReportIdLiteral
            AddParsedControls(container, boundLiteral)
        End Sub

        ''' <summary>
        ''' The literal's BindingContainer is the DataGridItem for its row, and DataItem("ReportID")
        ''' is a late-bound default-property lookup on the row object. Convert.ToString turns DBNull
        ''' or Nothing into an empty string, so a row with no ID renders empty text.
        ''' </summary>
        Public Sub BindReportIdLiteral(sender As Object, e As EventArgs)
            Dim boundLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As DataGridItem = CType(boundLiteral.BindingContainer, DataGridItem)
            boundLiteral.SetDataBoundString(0, Convert.ToString(container.DataItem("ReportID"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildIdColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            ' Hidden column, so the ID literal is built and bound but not rendered.
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildIdItemTemplate)
            column.Visible = False
            Return column
        End Function

        ' Open column

        <DebuggerNonUserCode()>
        Private Sub BuildOpenItemTemplate(container As Control)
            ' Five command buttons for each row. The Email button has its own binding handler; the
            ' other four share BindClickableButton.
            Dim filterButton As ImageButton = CreateImageButton("ibFilter", "Select Records", "FILTER", "images\advsearch.gif")
            AddHandler filterButton.DataBinding, AddressOf BindClickableButton
            Dim previewButton As ImageButton = CreateImageButton("ibPreview", "Print/Preview", "PREVIEW", "images\openfile.gif")
            AddHandler previewButton.DataBinding, AddressOf BindClickableButton
            Dim emailButton As ImageButton = CreateImageButton("ibEmail", "Email", "EMAIL", "~/IMAGES/email.gif")
            emailButton.Visible = True
            AddHandler emailButton.DataBinding, AddressOf BindEmailButton
            Dim printButton As ImageButton = CreateImageButton("ibPrint", "Print Report", "PRINT", "images\print.gif")
            AddHandler printButton.DataBinding, AddressOf BindClickableButton
            Dim exportButton As ImageButton = CreateImageButton("ibExport", "Export Report", "EXPORT", "images\export.gif")
            AddHandler exportButton.DataBinding, AddressOf BindClickableButton

            ' The "<!--" and "-->" literals wrap the Filter button, and separately the Email,
            ' Print and Export buttons, inside HTML comments. Browsers therefore only display the
            ' Preview button, although all five still exist and bind on the server.
            AddParsedControls(container,
                BuildLiteral(vbCrLf & StrDup(9, vbTab) & "<!--"),
                filterButton,
                BuildLiteral("-->" & vbCrLf & StrDup(9, vbTab)),
                previewButton,
                BuildLiteral(vbCrLf & StrDup(9, vbTab) & "<!--&nbsp;&nbsp; &nbsp;&nbsp;" & vbCrLf & StrDup(9, vbTab)),
                emailButton,
                BuildLiteral(vbCrLf & StrDup(10, vbTab)),
                printButton,
                BuildLiteral(vbCrLf & StrDup(10, vbTab)),
                exportButton,
                BuildLiteral("-->" & vbCrLf & StrDup(8, vbTab)))
        End Sub

        ''' <summary>
        ''' Handles Filter, Preview, Print and Export. It gives each the row's ReportID as
        ''' CommandArgument, so ManageRecords can tell which report was clicked, and shows the
        ''' button only when Clickable() returns True.
        ''' </summary>
        Public Sub BindClickableButton(sender As Object, e As EventArgs)
            Dim sourceButton As ImageButton = CType(sender, ImageButton)
            Dim container As DataGridItem = CType(sourceButton.BindingContainer, DataGridItem)
            sourceButton.CommandArgument = Convert.ToString(container.DataItem("ReportID"), CultureInfo.CurrentCulture)
            sourceButton.Visible = Clickable()
        End Sub

        ''' <summary>
        ''' Same CommandArgument as the other buttons, but visibility is left unchanged, so the
        ''' Email button does not depend on Clickable().
        ''' </summary>
        Public Sub BindEmailButton(sender As Object, e As EventArgs)
            Dim sourceButton As ImageButton = CType(sender, ImageButton)
            Dim container As DataGridItem = CType(sourceButton.BindingContainer, DataGridItem)
            sourceButton.CommandArgument = Convert.ToString(container.DataItem("ReportID"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildOpenFooterTemplate(container As Control)
            ' Footer Search button. Its "Search" command bubbles to ItemCommand just like the row
            ' buttons. Button.CausesValidation defaults to True, so the page's validators run when
            ' it posts.
            Dim searchButton As New Button()
            searchButton.TemplateControl = Me
            searchButton.ApplyStyleSheetSkin(Me)
            searchButton.ID = "bSearch"
            searchButton.ToolTip = "Filter Grid"
            searchButton.CommandName = "Search"
            searchButton.CssClass = "rforwtext"
            searchButton.Text = "Search"
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), searchButton, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildOpenColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildOpenItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildOpenFooterTemplate)
            ' Centred and kept narrow (1%, no wrapping) so the row buttons stay on a single line.
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            column.HeaderText = "Open"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            column.ItemStyle.Wrap = False
            column.ItemStyle.Width = New Unit(1.0, UnitType.Percentage)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildReportIdBoundColumn() As BoundColumn
            ' A second, hidden column bound directly to ReportID. Unlike the template ID column,
            ' it carries a SortExpression.
            Dim column As New BoundColumn()
            column.HeaderText = "Report ID"
            column.SortExpression = "ReportID"
            column.DataField = "ReportID"
            column.ItemStyle.Width = New Unit(2.0, UnitType.Percentage)
            column.Visible = False
            Return column
        End Function

        ' Module column

        <DebuggerNonUserCode()>
        Private Sub BuildModuleItemTemplate(container As Control)
            ' Display cell for the module. The text box ID repeats in every row, which works
            ' because each DataGridItem is its own naming container.
            Dim box As TextBox = CreateDisplayTextBox("txtbReportModule")
            AddHandler box.DataBinding, AddressOf BindReportModule
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        ''' <summary>
        ''' Text and ToolTip both show the full ReportModule value, with no truncation here.
        ''' </summary>
        Public Sub BindReportModule(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportModule"), CultureInfo.CurrentCulture)
            box.Text = Convert.ToString(container.DataItem("ReportModule"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildModuleFooterTemplate(container As Control)
            ' Unlike the other text search patterns, this one has no \s, so "My Module" fails
            ' while "MyModule" passes. The value is also capped at 20 characters.
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptModule", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchModule
            Dim validator As RegularExpressionValidator = CreateSearchValidator("regtxtbSrchRptModule", "txtbSrchRptModule",
                "Please enter only alphanumeric characters in the Module search column.", "^[\w]{1,20}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        ''' <summary>
        ''' Footer boxes have no row DataItem, so the value comes from GetValue, keyed by the same
        ''' string as the box's ID.
        ''' </summary>
        Public Sub BindSearchModule(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptModule"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildModuleColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildModuleItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildModuleFooterTemplate)
            column.SortExpression = "ReportModule"
            column.HeaderText = "Module"
            ' Hidden by default, but its footer search box and validator are still created.
            column.Visible = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(8.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Description column

        <DebuggerNonUserCode()>
        Private Sub BuildDescriptionItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportDescription")
            AddHandler box.DataBinding, AddressOf BindReportDescription
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportDescription(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportDescription"), CultureInfo.CurrentCulture)
            box.Text = Convert.ToString(container.DataItem("ReportDescription"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDescriptionFooterTemplate(container As Control)
            ' Half-width search box in Arial. The pattern "^[\w\s]{1,254}" allows letters, digits,
            ' underscore and whitespace, up to 254 characters.
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptDesc", 50.0)
            box.Font.Names = New String() {"arial"}
            AddHandler box.DataBinding, AddressOf BindSearchDescription
            Dim validator As RegularExpressionValidator = CreateSearchValidator("RegtxtbRptDesc", "txtbSrchRptDesc",
                "Please enter only alphanumeric characters in the Description search column.", "^[\w\s]{1,254}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchDescription(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptDesc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDescriptionColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildDescriptionItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildDescriptionFooterTemplate)
            column.SortExpression = "ReportDescription"
            column.HeaderText = "Description"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            ' Widest visible text column at 25% of the grid width.
            column.ItemStyle.Width = New Unit(25.0, UnitType.Percentage)
            Return column
        End Function

        ' Report number column

        <DebuggerNonUserCode()>
        Private Sub BuildNumberItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportNumber")
            AddHandler box.DataBinding, AddressOf BindReportNumber
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportNumber(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportNumber"), CultureInfo.CurrentCulture)
            box.Text = Convert.ToString(container.DataItem("ReportNumber"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildNumberFooterTemplate(container As Control)
            ' Report-number search box. It has no validator, so any text entered here is accepted.
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptNumber", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchNumber
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchNumber(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptNumber"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildNumberColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildNumberItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildNumberFooterTemplate)
            column.SortExpression = "ReportNumber"
            ' This column binds ReportNumber but shows the header "Report ID". Unlike the hidden
            ' columns it is visible, and its Visible flag is set explicitly.
            column.HeaderText = "Report ID"
            column.Visible = True
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(5.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Name column

        <DebuggerNonUserCode()>
        Private Sub BuildNameItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportName")
            AddHandler box.DataBinding, AddressOf BindReportName
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportName(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportName"), CultureInfo.CurrentCulture)
            box.Text = Convert.ToString(container.DataItem("ReportName"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildNameFooterTemplate(container As Control)
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptName", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchName
            Dim validator As RegularExpressionValidator = CreateSearchValidator("RegtxtbSrchRptName", "txtbSrchRptName",
                "Please enter only alphanumeric characters in the Name search column.", "^[\w\s]{1,254}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchName(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptName"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildNameColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildNameItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildNameFooterTemplate)
            column.SortExpression = "ReportName"
            column.HeaderText = "Name"
            ' Hidden by default, like Module, Layout, Filter and Sort. The visible columns are
            ' Open, Description and the report-number column.
            column.Visible = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(20.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Layout column

        <DebuggerNonUserCode()>
        Private Sub BuildLayoutItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportLayout")
            AddHandler box.DataBinding, AddressOf BindReportLayout
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportLayout(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportLayout"), CultureInfo.CurrentCulture)
            ' The full layout goes into ToolTip, while Text gets ReportModule.Truncate(value, 10),
            ' so the cell shows a short form and hovering reveals the whole value.
            box.Text = Convert.ToString(ReportModule.Truncate(container.DataItem("ReportLayout"), 10), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildLayoutFooterTemplate(container As Control)
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptLayout", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchLayout
            Dim validator As RegularExpressionValidator = CreateSearchValidator("RegtxtbSrchRptLayout", "txtbSrchRptLayout",
                "Please enter only alphanumeric characters in the Layout search column.", "^[\w\s]{1,254}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchLayout(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptLayout"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildLayoutColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildLayoutItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildLayoutFooterTemplate)
            column.SortExpression = "ReportLayout"
            column.HeaderText = "Layout"
            column.Visible = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            ' Wrapping is off, so the truncated layout text stays on one line.
            column.ItemStyle.Wrap = False
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(15.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Filter column

        <DebuggerNonUserCode()>
        Private Sub BuildFilterItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportFilter")
            AddHandler box.DataBinding, AddressOf BindReportFilter
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportFilter(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportFilter"), CultureInfo.CurrentCulture)
            ' Same pattern as Layout, but the displayed text is passed through Truncate with 8
            ' instead of 10.
            box.Text = Convert.ToString(ReportModule.Truncate(container.DataItem("ReportFilter"), 8), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildFilterFooterTemplate(container As Control)
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptFilter", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchFilter
            Dim validator As RegularExpressionValidator = CreateSearchValidator("RegtxtbSrchRptFilter", "txtbSrchRptFilter",
                "Please enter only alphanumeric characters in the Filter search column.", "^[\w\s]{1,254}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchFilter(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptFilter"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildFilterColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildFilterItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildFilterFooterTemplate)
            column.SortExpression = "ReportFilter"
            column.HeaderText = "Filter"
            column.Visible = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Sort column

        <DebuggerNonUserCode()>
        Private Sub BuildSortItemTemplate(container As Control)
            Dim box As TextBox = CreateDisplayTextBox("txtbReportSort")
            AddHandler box.DataBinding, AddressOf BindReportSort
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindReportSort(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            Dim container As DataGridItem = CType(box.BindingContainer, DataGridItem)
            box.ToolTip = Convert.ToString(container.DataItem("ReportSort"), CultureInfo.CurrentCulture)
            ' Sort text is also truncated with 8 for display, and the full value is kept in
            ' ToolTip.
            box.Text = Convert.ToString(ReportModule.Truncate(container.DataItem("ReportSort"), 8), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildSortFooterTemplate(container As Control)
            Dim box As TextBox = CreateSearchTextBox("txtbSrchRptSort", 100.0)
            AddHandler box.DataBinding, AddressOf BindSearchSort
            ' The Sort search allows up to 124 characters, while Description, Name, Layout and
            ' Filter allow 254.
            Dim validator As RegularExpressionValidator = CreateSearchValidator("RegtxtbSrchRptSort", "txtbSrchRptSort",
                "Please enter only alphanumeric characters in the Sort search column.", "^[\w\s]{1,124}")
            AddParsedControls(container, BuildLiteral(vbCrLf & StrDup(9, vbTab)), box, BuildLiteral(vbCrLf & StrDup(9, vbTab)), validator, BuildLiteral(vbCrLf & StrDup(8, vbTab)))
        End Sub

        Public Sub BindSearchSort(sender As Object, e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            box.Text = Convert.ToString(GetValue("txtbSrchRptSort"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSortColumn() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildSortItemTemplate)
            column.FooterTemplate = New CompiledTemplateBuilder(AddressOf BuildSortFooterTemplate)
            column.SortExpression = "ReportSort"
            column.HeaderText = "Sort"
            column.Visible = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildReportListColumns(columns As DataGridColumnCollection)
            ' Columns are added in order, so each one's position here is its index in
            ' dgReportList.Columns: the ID template column is 0 and Sort is 9. Inserting or
            ' reordering columns shifts every index after it.
            columns.Add(BuildIdColumn())
            columns.Add(BuildOpenColumn())
            columns.Add(BuildReportIdBoundColumn())
            columns.Add(BuildModuleColumn())
            columns.Add(BuildDescriptionColumn())
            columns.Add(BuildNumberColumn())
            columns.Add(BuildNameColumn())
            columns.Add(BuildLayoutColumn())
            columns.Add(BuildFilterColumn())
            columns.Add(BuildSortColumn())
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDgReportList() As DataGrid
            ' The grid is stored in dgReportList before configuration, matching the other Build
            ' functions.
            Dim grid As New DataGrid()
            dgReportList = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "dgReportList"
            grid.TabIndex = 10S
            grid.CssClass = "ValroRixDataGrid"
            grid.BorderStyle = BorderStyle.Solid
            grid.CellPadding = 1
            ' Paging is enabled but the built-in pager is hidden, so page navigation comes from
            ' the dgPager user control placed under the grid.
            grid.AllowPaging = True
            grid.AutoGenerateColumns = False
            grid.Width = New Unit(65.0, UnitType.Percentage)
            grid.AllowSorting = True
            ' The footer row is what holds the per-column search boxes and the Search button;
            ' without ShowFooter none of them would render.
            grid.ShowFooter = True
            grid.PagerStyle.Visible = False
            ' Border and header colours are given as RGB components.
            grid.BorderColor = System.Drawing.Color.FromArgb(54, 54, 171)
            ' DataKeyField makes dgReportList.DataKeys hold each row's ReportID, in row order.
            grid.DataKeyField = "ReportID"
            grid.HorizontalAlign = HorizontalAlign.Left
            grid.FooterStyle.CssClass = "ValroRixDataGridFooter"
            grid.AlternatingItemStyle.CssClass = "ValroRixDataGridAlternateItem"
            grid.ItemStyle.CssClass = "ValroRixDataGridItem"
            grid.HeaderStyle.CssClass = "ValroRixDataGridHeader"
            grid.HeaderStyle.ForeColor = System.Drawing.Color.FromArgb(204, 204, 51)
            ' Columns must be added before the grid binds, because AutoGenerateColumns is False
            ' and no other columns exist.
            BuildReportListColumns(grid.Columns)
            ' Every command from the row image buttons and the footer Search button arrives at
            ' ManageRecords.
            AddHandler grid.ItemCommand, AddressOf ManageRecords
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDgPager() As datagridpager_ascx
            ' Because the pager is created with New instead of LoadControl,
            ' InitializeAsUserControl is needed to hook it to this page before it joins the tree.
            Dim pager As New datagridpager_ascx()
            dgPager = pager
            pager.InitializeAsUserControl(Page)
            pager.ID = "dgPager"
            ' The grid is referred to by its ID string, so this value must stay equal to the ID
            ' set in BuildDgReportList.
            pager.DataGridToAttachTo = "dgReportList"
            Return pager
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblPage() As Label
            Dim pageLabel As New Label()
            lblPage = pageLabel
            pageLabel.TemplateControl = Me
            pageLabel.ApplyStyleSheetSkin(Me)
            pageLabel.ID = "lblPage"
            pageLabel.TabIndex = 12S
            pageLabel.CssClass = "ValroRixText"
            Return pageLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildVsFilters() As ValidationSummary
            Dim summary As New ValidationSummary()
            vsFilters = summary
            summary.TemplateControl = Me
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "vsFilters"
            summary.CssClass = "ValroRixText"
            summary.HeaderText = "Invalid Values:"
            ' Besides the on-page list, ShowMessageBox shows the collected messages in a browser
            ' alert. This summary is the only place the Display None validators surface.
            summary.ShowMessageBox = True
            summary.DisplayMode = ValidationSummaryDisplayMode.List
            Return summary
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildMainContent(container As Control)
            ' Everything below is appended in render order. The literal fragments open and close
            ' table rows and cells around each control, so moving a control means moving the
            ' matching tags with it.
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildLiteral(vbCrLf & vbTab & "<div>" & vbCrLf & vbCrLf &
                StrDup(2, vbTab) & "<script language=""JavaScript"">" & vbCrLf &
                "//" & StrDup(3, vbTab) & "<!--" & StrDup(3, vbTab) & "Begin" & vbCrLf &
                "//" & StrDup(3, vbTab) & "document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & vbCrLf &
                "//" & StrDup(3, vbTab) & "End -->" & vbTab & vbCrLf &
                StrDup(2, vbTab) & "</script>" & vbCrLf & vbCrLf &
                StrDup(2, vbTab) & "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td align=""left"" height=""20"" >" & vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td valign=""top"" align=""right"" width=""50%"" colspan=""2"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' User label sits in the right-aligned cell of the first table.
            parser.AddParsedSubObject(BuildLblUser())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(2, vbTab) & "</table>" & vbCrLf &
                StrDup(2, vbTab) & "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td colspan=""4"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' Toolbar fills a four-column cell of its own table.
            parser.AddParsedSubObject(BuildToolbarTop())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(2, vbTab) & "</table>" & vbCrLf &
                StrDup(2, vbTab) & "<br>" & vbCrLf &
                StrDup(2, vbTab) & "<table id=""Table1"" cellspacing=""0"" cellpadding=""0"" width=""98%"" border=""0"" align=""center"">" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td valign=""top"" align=""left"" colspan=""2"" width=""50%"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' Title opens the main 98%-wide centred table.
            parser.AddParsedSubObject(BuildLblTitle())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td valign=""bottom"" colspan=""2"" class=""style1"">" & vbCrLf &
                StrDup(5, vbTab) & "<p>" & vbCrLf &
                StrDup(6, vbTab)))
            ' Error label goes inside a paragraph in the bottom-aligned cell, with an empty cell
            ' beside it.
            parser.AddParsedSubObject(BuildLblErrors())
            parser.AddParsedSubObject(BuildLiteral("</p>" & vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "<td colspan=""2"" class=""style1"">" & vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td colspan=""2"">" & vbCrLf &
                StrDup(5, vbTab)))
            parser.AddParsedSubObject(BuildLblSelection())
            ' Non-breaking space between the "Selection Criteria:" caption and the criteria text.
            parser.AddParsedSubObject(BuildLiteral("&nbsp;"))
            parser.AddParsedSubObject(BuildLblSelectionCriteria())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "<td align=""left"" colspan=""2"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' "Show", the page-size box and "reports per page." render inline in one cell.
            parser.AddParsedSubObject(BuildLblPageSize())
            parser.AddParsedSubObject(BuildTxtbPageSize())
            parser.AddParsedSubObject(BuildLabel1())
            parser.AddParsedSubObject(BuildLiteral("&nbsp;&nbsp;" & vbCrLf &
                StrDup(5, vbTab) & "<br>" & vbCrLf &
                StrDup(5, vbTab)))
            ' Both validators render nothing visible, because Display is None, so they take no
            ' space below the break.
            parser.AddParsedSubObject(BuildReqtxtbPageSize())
            parser.AddParsedSubObject(BuildRngtxtbPageSize())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "<td>" & vbCrLf &
                StrDup(5, vbTab) & "&nbsp;" & vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td colspan=""4"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' lblSelect holds only a non-breaking space and lblCount starts empty; together they
            ' form the count row above the grid.
            parser.AddParsedSubObject(BuildLblSelect())
            parser.AddParsedSubObject(BuildLblCount())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(5, vbTab) & "&nbsp;&nbsp;" & vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td align=""left"" colspan=""4"" width=""100%"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' Grid gets its own full-width row spanning all four columns.
            parser.AddParsedSubObject(BuildDgReportList())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td class=""rforwtext"" nowrap align=""left"" colspan=""2"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' Pager sits in the left two-column cell directly under the grid, with lblPage to its
            ' right.
            parser.AddParsedSubObject(BuildDgPager())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "<td align=""left"" width=""25%"">" & vbCrLf &
                StrDup(5, vbTab) & "&nbsp;"))
            parser.AddParsedSubObject(BuildLblPage())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "<tr>" & vbCrLf &
                StrDup(4, vbTab) & "<td colspan=""4"">" & vbCrLf &
                StrDup(5, vbTab)))
            ' Validation summary is last, in its own row at the bottom of the table.
            parser.AddParsedSubObject(BuildVsFilters())
            parser.AddParsedSubObject(BuildLiteral(vbCrLf &
                StrDup(4, vbTab) & "</td>" & vbCrLf &
                StrDup(3, vbTab) & "</tr>" & vbCrLf &
                StrDup(2, vbTab) & "</table>" & vbCrLf &
                vbTab & "</div>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(pageControl As reports_aspx)
            ' MasterPageFile has to be set before the master page is applied, which is why it is
            ' set here during framework initialization rather than in a later page event.
            pageControl.MasterPageFile = "~/Results.master"
            ' Culture is initialised before any template or control is created, so
            ' culture-sensitive work that follows uses the request's culture.
            InitializeCulture()
            ' The placeholder names "head" and "ContentPlaceHolder1" must match ContentPlaceHolder
            ' IDs in Results.master for the templates to be placed.
            AddContentTemplate("head", New CompiledTemplateBuilder(AddressOf BuildHeadContent))
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf BuildMainContent))
            Dim parser As IParserAccessor = pageControl
            ' The page's own direct children are only two line breaks; all visible content arrives
            ' through the content templates.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialisation runs first. The tree is then built before the dependencies are
            ' registered, and ValidateInput comes last, switching on request validation for form,
            ' query-string and cookie values when they are read.
            MyBase.FrameworkInitialize()
            SetStringResourcePointer(pageStringResource, 0)
            BuildControlTree(Me)
            AddWrappedFileDependencies(pageFileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 244541948
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
