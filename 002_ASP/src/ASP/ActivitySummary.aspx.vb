' Builds the control tree of an activity summary page: an HTML head, then a form holding a toolbar
' with Refresh and Close buttons, a count label, a hint label, a hidden errors label, and a
' sortable, unpaged data grid of activities. Static markup literals and server controls are added
' in strict order, so each literal opens or closes the table cells that the next control sits in.
' Each server control is also stored in a field inherited from the ActivitySummary base class,
' which lets that class fill the labels and bind the grid. Per-row grid content comes from
' template builders whose DataBinding handlers read columns from each row's DataItem.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports PT = Solberix.Components.Web.pinToolbar

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class activitysummary_aspx
        Inherits Global.ActivitySummary

        ''' <summary>
        ''' Whitespace placed before each templated cell's content; it matches the surrounding
        ''' markup's indent and does not change what the value shows.
        ''' </summary>
        Private Const ItemLead As String = vbCrLf & "         "
        ''' <summary>
        ''' Whitespace placed after each templated cell's content; it is one space shorter than
        ''' ItemLead to close the indent.
        ''' </summary>
        Private Const ItemTrail As String = vbCrLf & "        "

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Page path the framework uses to resolve "~" relative URLs for this page and its
            ' controls.
            Me.AppRelativeVirtualPath = "~/ActivitySummary.aspx"
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of Page_Load-style methods by name, so base
        ''' class handlers only run if they are attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildHeadLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf &
                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf &
                "<head>" & vbCrLf &
                " <title>Activity Summary</title>" & vbCrLf &
                " <meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"" />" & vbCrLf &
                " <meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"" />" & vbCrLf &
                " <meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"" />" & vbCrLf &
                " <meta content=""JavaScript"" name=""vs_defaultClientScript"" />" & vbCrLf &
                " <meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"" />" & vbCrLf &
                " <meta http-equiv=""Pragma"" content=""no-cache"" />" & vbCrLf &
                " <meta http-equiv=""Expires"" content=""-1"" />" & vbCrLf &
                " <link title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"" />" & vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf & " ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildScriptLiteral() As LiteralControl
            ' The script stores the body's scroll width in a ScreenWidth cookie, so later requests
            ' from this browser carry it. It needs document.body to exist, which holds because
            ' this literal is emitted inside the form in the body. The trailing markup opens the
            ' header table cell that ltlHeader fills.
            Return New LiteralControl(vbCrLf & vbCrLf &
                "  <script type=""text/javascript"" language=""JavaScript"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<!-- Begin" & vbCrLf &
                vbTab & vbTab & vbTab & "document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & vbCrLf &
                vbTab & vbTab & vbTab & "End -->" & vbCrLf &
                "  </script>" & vbCrLf & vbCrLf &
                "  <table style=""border-bottom: ridge"" cellspacing=""0"" cellpadding=""0"" width=""100%"">" & vbCrLf &
                "   <tr>" & vbCrLf &
                "    <td align=""left"">" & vbCrLf & "     ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHeaderLiteral() As Literal
            ' Empty at build time; storing it in the inherited ltlHeader field lets base class
            ' code set its header text before render.
            Dim headerLiteral As New Literal()
            ltlHeader = headerLiteral
            headerLiteral.ID = "ltlHeader"
            Return headerLiteral
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildToolbarOpenLiteral() As LiteralControl
            ' Closes the header table and opens a full-width, four-column cell that holds the
            ' toolbar.
            Return New LiteralControl("</td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "  </table>" & vbCrLf &
                "  <table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
                "   <tr>" & vbCrLf &
                "    <td colspan=""4"">" & vbCrLf & "     ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSeparator(ByVal imageUrl As String) As PT.Separator
            ' One image segment of the toolbar frame; the image URL alone decides whether it draws
            ' the start, a divider or the end.
            Dim separator As New PT.Separator()
            separator.ImageUrl = imageUrl
            Return separator
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRefreshButton() As PT.Button
            Dim refreshButton As New PT.Button()
            ' Stored in the inherited tboRefresh field so base code can reach the button.
            tboRefresh = refreshButton
            refreshButton.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; "">Refresh</font>"
            Dim refreshObject As PT.ToolbarObject = refreshButton
            ' Tag "REFRESH" is the value that identifies this button among toolbar items.
            refreshObject.Tag = "REFRESH"
            refreshObject.Id = "tboRefresh"
            refreshObject.ToolTip = "Refresh contents in grid."
            Return refreshButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCloseButton() As PT.Button
            Dim closeButton As New PT.Button()
            ' The Close button lives in the field named tboCal and uses that name as its Id as
            ' well.
            tboCal = closeButton
            closeButton.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; "">Close</font>"
            Dim closeObject As PT.ToolbarObject = closeButton
            ' Tag "CLOSE" is the value that identifies this button among toolbar items.
            closeObject.Tag = "CLOSE"
            closeObject.Id = "tboCal"
            closeObject.ToolTip = "Close the summary window."
            Return closeButton
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildToolbarItems(ByVal items As PT.ToolbarObjectCollection)
            ' Order sets the on-screen layout: start cap, Refresh, divider, Close, end cap.
            ' Inserting a button means also adding a divider image so the frame stays continuous.
            items.Add(BuildSeparator("design/image/style3/tbbegin.gif"))
            items.Add(BuildRefreshButton())
            items.Add(BuildSeparator("design/image/style3/separator.gif"))
            items.Add(BuildCloseButton())
            items.Add(BuildSeparator("design/image/style3/tbend.gif"))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildToolbar() As PT.Toolbar
            Dim toolbar As New PT.Toolbar()
            ' The toolbar is given "onToolbarButtonClick" as the action it uses for button clicks;
            ' the button Tag values tell clicks apart.
            toolbar.Action = "onToolbarButtonClick"
            BuildToolbarItems(toolbar.Items)
            Return toolbar
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildToolbarTop() As PT.pinToolbar
            Dim toolbarControl As New PT.pinToolbar()
            ToolbarTop = toolbarControl
            ' Name and skin are set through the Control type and size through WebControl, because
            ' pinToolbar derives from both; the casts only pick the member, not a different
            ' object.
            Dim baseControl As Control = toolbarControl
            baseControl.ApplyStyleSheetSkin(Me)
            baseControl.ID = "ToolbarTop"
            Dim webControl As WebControl = toolbarControl
            ' Fixed 40 pixel height across the full page width.
            webControl.Height = New Unit(40.0R, UnitType.Pixel)
            webControl.Width = New Unit(100.0R, UnitType.Percentage)
            toolbarControl.Items.Add(BuildToolbar())
            Return toolbarControl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCountOpenLiteral() As LiteralControl
            ' Closes the toolbar table and opens a 96% wide table whose first row holds the count
            ' and hint labels in a two-column bottom-aligned cell.
            Return New LiteralControl(vbCrLf &
                "    </td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "  </table>" & vbCrLf &
                "  <table cellspacing=""0"" cellpadding=""0"" width=""96%"">" & vbCrLf &
                "   <tr>" & vbCrLf &
                "    <td valign=""bottom"" align=""left"" colspan=""2"">" & vbCrLf & "     ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCountLabel() As Label
            ' Starts empty and bold; base code fills it with the activity count through the
            ' inherited lblCount field.
            Dim countLabel As New Label()
            lblCount = countLabel
            countLabel.ApplyStyleSheetSkin(Me)
            countLabel.ID = "lblCount"
            ' Tab indexes give the order hint (8), errors (9), grid (10), count (11), not the
            ' order the controls appear in.
            countLabel.TabIndex = 11S
            countLabel.CssClass = "ValroRixText"
            countLabel.Font.Bold = True
            Return countLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectLabel() As Label
            Dim selectLabel As New Label()
            lblSelect = selectLabel
            selectLabel.ApplyStyleSheetSkin(Me)
            selectLabel.ID = "lblSelect"
            selectLabel.TabIndex = 8S
            selectLabel.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = selectLabel
            ' Static hint text; the italic word matches the Details link text shown in the grid's
            ' first column for rows that are not locked.
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Click the <i>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab &
                "Details</i> link of the activity you wish to view."))
            Return selectLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildErrorsOpenLiteral() As LiteralControl
            ' Ends the label cell, adds an empty right-aligned cell to fill the row, and opens a
            ' new full-width row for the errors label.
            Return New LiteralControl("</td>" & vbCrLf &
                "    <td align=""right"" colspan=""2"">" & vbCrLf &
                "    </td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "   <tr>" & vbCrLf &
                "    <td align=""left"" colspan=""4"">" & vbCrLf & "     ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildErrorsLabel() As Label
            ' Hidden by default with placeholder text "Errors"; it only appears if base code makes
            ' it visible and normally replaces the text through lblErrors.
            Dim errorsLabel As New Label()
            lblErrors = errorsLabel
            errorsLabel.ApplyStyleSheetSkin(Me)
            errorsLabel.ID = "lblErrors"
            errorsLabel.TabIndex = 9S
            errorsLabel.Font.Bold = True
            errorsLabel.Visible = False
            errorsLabel.ForeColor = System.Drawing.Color.Red
            Dim parser As IParserAccessor = errorsLabel
            parser.AddParsedSubObject(New LiteralControl("Errors"))
            Return errorsLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildGridOpenLiteral() As LiteralControl
            ' Ends the errors row and opens the full-width row that holds the activities grid.
            Return New LiteralControl("</td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "   <tr>" & vbCrLf &
                "    <td align=""left"" colspan=""4"">" & vbCrLf & "     ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTemplateLiteral(ByVal text As String) As LiteralControl
            ' Setting TemplateControl to the page ties literals created inside a template instance
            ' to this page, like markup parsed from the page itself.
            Dim templateLiteral As New LiteralControl(text)
            templateLiteral.TemplateControl = Me
            Return templateLiteral
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDetailsText() As DataBoundLiteralControl
            ' One static slot and one data-bound slot; only data-bound slot 0 gets filled, at
            ' binding time, so the rendered text is whatever BindDetailsText sets.
            Dim detailsText As New DataBoundLiteralControl(1, 1)
            AddHandler detailsText.DataBinding, AddressOf BindDetailsText
            Return detailsText
        End Function

        ''' <summary>
        ''' Chooses the link text per row from BilledInvoiceID, looked up late-bound on the row's
        ''' DataItem.
        ''' </summary>
        Public Sub BindDetailsText(ByVal sender As Object, ByVal e As EventArgs)
            Dim detailsText As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' Inside a template column the binding container is the grid row, whose DataItem is
            ' the data row being bound.
            Dim item As DataGridItem = CType(detailsText.BindingContainer, DataGridItem)
            ' Example: BilledInvoiceID 57 gives the maroon "Locked" markup, and 0 gives "Details".
            ' The value is written unencoded, so the font tag renders as markup.
            detailsText.SetDataBoundString(0, Convert.ToString(IIf(item.DataItem("BilledInvoiceID") > 0, "<font color=Maroon>Locked</font>", "Details"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDetailsLink() As HyperLink
            Dim detailsLink As New HyperLink()
            ' A new link is made for each row because the template builder runs once per grid
            ' item.
            detailsLink.TemplateControl = Me
            detailsLink.ApplyStyleSheetSkin(Me)
            detailsLink.ID = "hlDetails"
            Dim parser As IParserAccessor = detailsLink
            ' The link's content is the data-bound literal, so its text is set by BindDetailsText
            ' and its target by BindDetailsLink, both from the same row.
            parser.AddParsedSubObject(BuildDetailsText())
            AddHandler detailsLink.DataBinding, AddressOf BindDetailsLink
            Return detailsLink
        End Function

        ''' <summary>
        ''' Only rows whose BilledInvoiceID equals 0 receive a target URL from GetURL with the row's
        ''' ActivityID; any other value leaves NavigateUrl empty, so a locked row shows its text
        ''' without a usable link.
        ''' </summary>
        Public Sub BindDetailsLink(ByVal sender As Object, ByVal e As EventArgs)
            Dim detailsLink As HyperLink = CType(sender, HyperLink)
            Dim item As DataGridItem = CType(detailsLink.BindingContainer, DataGridItem)
            ' IIf evaluates both arguments before choosing, so GetURL and the ActivityID lookup
            ' run for every row, even rows that end up with an empty URL.
            detailsLink.NavigateUrl = Convert.ToString(IIf(item.DataItem("BilledInvoiceID") = 0, GetURL(CStr(DataBinder.Eval(item.DataItem, "ActivityID")), ""), ""), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDetailsTemplate(ByVal container As Control)
            ' The same lead, control, trail layout is used by every template in the grid so the
            ' cells indent alike.
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildTemplateLiteral(ItemLead))
            parser.AddParsedSubObject(BuildDetailsLink())
            parser.AddParsedSubObject(BuildTemplateLiteral(ItemTrail))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDetailsColumn() As TemplateColumn
            Dim detailsColumn As New TemplateColumn()
            ' The template builder calls BuildDetailsTemplate once for each row, filling that
            ' row's cell with fresh controls.
            detailsColumn.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildDetailsTemplate)
            ' With ShowFooter off on the grid, the footer width setting has no visible effect. The
            ' column has no header text or sort expression, so its header is blank and cannot be
            ' sorted.
            detailsColumn.FooterStyle.Width = New Unit(50.0R, UnitType.Pixel)
            detailsColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            Return detailsColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCompletedImage() As ImageButton
            ' A check mark image per row; BindCompletedImage decides whether it is shown.
            Dim completedImage As New ImageButton()
            completedImage.TemplateControl = Me
            completedImage.ApplyStyleSheetSkin(Me)
            completedImage.ID = "ibCompleted"
            completedImage.ImageUrl = "images\Check.gif"
            AddHandler completedImage.DataBinding, AddressOf BindCompletedImage
            Return completedImage
        End Function

        ''' <summary>
        ''' Shows or hides the check mark using IsVisible on the row's Completed value as a string.
        ''' Completed must not be DBNull, because CStr of DBNull throws InvalidCastException.
        ''' </summary>
        Public Sub BindCompletedImage(ByVal sender As Object, ByVal e As EventArgs)
            Dim completedImage As ImageButton = CType(sender, ImageButton)
            Dim item As DataGridItem = CType(completedImage.BindingContainer, DataGridItem)
            completedImage.Visible = IsVisible(CStr(item.DataItem("Completed")))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildCompletedTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildTemplateLiteral(ItemLead))
            parser.AddParsedSubObject(BuildCompletedImage())
            parser.AddParsedSubObject(BuildTemplateLiteral(ItemTrail))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildCompletedColumn() As TemplateColumn
            Dim completedColumn As New TemplateColumn()
            completedColumn.ItemTemplate = New CompiledTemplateBuilder(AddressOf BuildCompletedTemplate)
            ' Sorting on this column reports "Completed" as its sort expression.
            completedColumn.SortExpression = "Completed"
            completedColumn.HeaderText = "Complete"
            completedColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            completedColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            Return completedColumn
        End Function

        <DebuggerNonUserCode()>
        Private Sub AddBoundField(ByVal container As Control, ByVal fieldName As String)
            ' Two static slots and one data-bound slot render as static 0, bound 0, static 1,
            ' which gives ItemLead, the field value, then ItemTrail.
            Dim boundLiteral As New DataBoundLiteralControl(2, 1)
            boundLiteral.TemplateControl = Me
            boundLiteral.SetStaticString(0, ItemLead)
            boundLiteral.SetStaticString(1, ItemTrail)
            AddHandler boundLiteral.DataBinding,
                Sub(sender As Object, e As EventArgs)
                    Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
                    Dim item As DataGridItem = CType(target.BindingContainer, DataGridItem)
                    ' The value is HTML-encoded, so a DBNull field shows as empty text and "A & B"
                    ' renders as "A &amp; B", never as markup.
                    target.SetDataBoundString(0, HttpUtility.HtmlEncode(Convert.ToString(item.DataItem(fieldName), CultureInfo.CurrentCulture)))
                End Sub
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(boundLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildBoundColumn(ByVal fieldName As String, ByVal sortExpression As String, ByVal headerText As String) As TemplateColumn
            Dim boundColumn As New TemplateColumn()
            ' The lambda keeps this column's fieldName for every row the template later builds.
            boundColumn.ItemTemplate = New CompiledTemplateBuilder(Sub(container As Control) AddBoundField(container, fieldName))
            boundColumn.SortExpression = sortExpression
            boundColumn.HeaderText = headerText
            Return boundColumn
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildColumns(ByVal columns As DataGridColumnCollection)
            ' Columns appear in the order they are added here; the Details column comes first,
            ' ahead of Assigned.
            columns.Add(BuildDetailsColumn())

            Dim assignedColumn As TemplateColumn = BuildBoundColumn("AssignedTo", "AssignedTo", "Assigned")
            assignedColumn.ItemStyle.Width = New Unit(6.0R, UnitType.Percentage)
            assignedColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            assignedColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(assignedColumn)

            columns.Add(BuildCompletedColumn())

            Dim idColumn As TemplateColumn = BuildBoundColumn("ActivityID", "ActivityID", "ID")
            idColumn.ItemStyle.Width = New Unit(2.0R, UnitType.Percentage)
            idColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            idColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Right
            columns.Add(idColumn)

            Dim typeColumn As TemplateColumn = BuildBoundColumn("ActivityType", "ActivityType", "Type")
            typeColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            typeColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(typeColumn)

            Dim startColumn As TemplateColumn = BuildBoundColumn("StartDateTime", "StartDateTime", "Start")
            startColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            startColumn.ItemStyle.Wrap = False
            startColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(startColumn)

            Dim hoursColumn As TemplateColumn = BuildBoundColumn("Duration", "Duration", "Hours")
            hoursColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            hoursColumn.ItemStyle.Wrap = False
            hoursColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Right
            columns.Add(hoursColumn)

            Dim descriptionColumn As TemplateColumn = BuildBoundColumn("Description", "Description", "Description")
            descriptionColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            descriptionColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(descriptionColumn)

            ' For Contact, Associate and Project the sort expression differs from the bound field:
            ' the grid shows "Contact" but reports "Results_Contacts.DisplayName" when that header
            ' is clicked.
            Dim contactColumn As TemplateColumn = BuildBoundColumn("Contact", "Results_Contacts.DisplayName", "Contact Name")
            contactColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            contactColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(contactColumn)

            Dim associateColumn As TemplateColumn = BuildBoundColumn("Associate", "Results_ContactAssociates.DisplayName", "Associate Name")
            associateColumn.ItemStyle.Width = New Unit(11.0R, UnitType.Percentage)
            associateColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            associateColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(associateColumn)

            Dim projectColumn As TemplateColumn = BuildBoundColumn("ProjectCode", "Results_Activities.CategoryCode", "Project Code")
            projectColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            projectColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(projectColumn)

            Dim privateColumn As TemplateColumn = BuildBoundColumn("Private", "Private", "Private")
            privateColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            privateColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            columns.Add(privateColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildActivitiesGrid() As DataGrid
            Dim activitiesGrid As New DataGrid()
            ' Stored in the inherited dgWAMActivities field, through which base code supplies the
            ' data source, binds the grid and handles sorting.
            dgWAMActivities = activitiesGrid
            activitiesGrid.ApplyStyleSheetSkin(Me)
            activitiesGrid.ID = "dgWAMActivities"
            activitiesGrid.TabIndex = 10S
            activitiesGrid.CssClass = "ValroRixDataGrid"
            activitiesGrid.BorderColor = System.Drawing.Color.FromArgb(54, 54, 171)
            ' Paging is off and the pager is hidden, so every bound row appears on one page.
            activitiesGrid.PagerStyle.Visible = False
            activitiesGrid.ShowFooter = False
            ' With sorting on, each column that has a SortExpression renders its header as a sort
            ' link.
            activitiesGrid.AllowSorting = True
            ' Auto-generation is off, so only the template columns built in BuildColumns appear,
            ' whatever columns the data source has.
            activitiesGrid.AutoGenerateColumns = False
            activitiesGrid.AllowPaging = False
            activitiesGrid.CellPadding = 2
            activitiesGrid.SelectedItemStyle.BackColor = System.Drawing.Color.FromArgb(255, 255, 153)
            activitiesGrid.FooterStyle.CssClass = "ValroRixDataGridFooter"
            activitiesGrid.AlternatingItemStyle.CssClass = "ValroRixDataGridAlternateItem"
            activitiesGrid.ItemStyle.CssClass = "ValroRixDataGridItem"
            activitiesGrid.HeaderStyle.CssClass = "ValroRixDataGridHeader"
            activitiesGrid.HeaderStyle.ForeColor = System.Drawing.Color.FromArgb(204, 204, 51)
            BuildColumns(activitiesGrid.Columns)
            Return activitiesGrid
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFormCloseLiteral() As LiteralControl
            ' Closes the grid row and the outer table before the form ends.
            Return New LiteralControl("</td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "  </table>" & vbCrLf & " ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildForm() As HtmlForm
            Dim pageForm As New HtmlForm()
            ' Stored in the inherited Form1 field; post method sends toolbar and grid postbacks in
            ' the request body.
            Form1 = pageForm
            pageForm.ID = "Form1"
            pageForm.Method = "post"
            Dim parser As IParserAccessor = pageForm
            ' The order here is the render order and must stay matched: each opening literal
            ' leaves a table cell open that the next control fills and the next literal closes, so
            ' moving one entry breaks the page's table structure.
            parser.AddParsedSubObject(BuildScriptLiteral())
            parser.AddParsedSubObject(BuildHeaderLiteral())
            parser.AddParsedSubObject(BuildToolbarOpenLiteral())
            parser.AddParsedSubObject(BuildToolbarTop())
            parser.AddParsedSubObject(BuildCountOpenLiteral())
            parser.AddParsedSubObject(BuildCountLabel())
            parser.AddParsedSubObject(BuildSelectLabel())
            parser.AddParsedSubObject(BuildErrorsOpenLiteral())
            parser.AddParsedSubObject(BuildErrorsLabel())
            parser.AddParsedSubObject(BuildGridOpenLiteral())
            parser.AddParsedSubObject(BuildActivitiesGrid())
            parser.AddParsedSubObject(BuildFormCloseLiteral())
            Return pageForm
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBodyCloseLiteral() As LiteralControl
            ' Closes the body and html elements opened by the head literal.
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree()
            ' Culture setup runs before any control is built or bound, so CurrentCulture, used by
            ' the binding handlers to format values, is already in effect.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = Me
            ' Page children in order: document head and body start, the form, then the document
            ' end.
            parser.AddParsedSubObject(BuildHeadLiteral())
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(BuildBodyCloseLiteral())
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base call must run before building the tree, and the tree must exist before the
            ' page's later lifecycle stages look up its controls.
            MyBase.FrameworkInitialize()
            BuildControlTree()
            ' Turns on request validation, so reading Form, QueryString or Cookies later raises
            ' HttpRequestValidationException when they hold markup-like input.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Fixed number the framework uses to identify this page type; it must stay constant
            ' between requests.
            Return 2127061695
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Only passes the request to the base page pipeline, which runs initialization, events
            ' and rendering.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
