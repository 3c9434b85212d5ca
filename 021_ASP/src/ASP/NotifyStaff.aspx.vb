' Builds the notify-staff page's control tree in code and attaches it to the master page
' Results.master through two content templates: one adds a line break to "head", the other fills
' "ContentPlaceHolder1". FrameworkInitialize drives everything. It sets the title and master file
' and registers those templates, then records the file dependencies and turns on request
' validation. The content builder calls one builder per control in page order and adds each result
' to its parent through IParserAccessor.AddParsedSubObject. Each builder also stores its control
' in the matching inherited field and hands the control to an optional trace helper. The shared
' static fields are filled once, by the first instance, and read by every later one.
Imports System.Reflection
Imports System.Web.UI
Imports Telerik.Web.UI

Namespace ASP

    ''' <summary>
    ''' Inherits NotifyStaff, so fields such as RadGrid1, txtMessage and btnSend are not declared
    ''' here; each builder below assigns its new control to the inherited field, which lets code in
    ''' NotifyStaff reach the live controls after the tree is built.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class notifystaff_aspx
        Inherits Global.NotifyStaff

        ''' <summary>
        ''' Set to True by the first constructor call so the dependency list is resolved once and
        ''' reused by all later page instances.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Wrapped form of the four dependency paths, produced in the constructor and consumed in
        ''' FrameworkInitialize; it stays Nothing until the first instance has been constructed.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once when the class is first used; it is Nothing whenever the trace helper
        ''' assembly cannot be loaded, and __PageInspector_SetTraceData checks for that case.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The app-relative path must be set before the dependency list is built, since it
            ' identifies the page itself.
            Me.AppRelativeVirtualPath = "~/NotifyStaff.aspx"
            ' Only the first instance takes this branch; there is no lock, so two instances built
            ' at the same moment could both compute the same list, which is harmless because the
            ' result is the same.
            If Not __initialized Then
                ' Dim with upper bound 3 gives four slots: the page, its master page, and the
                ' code-behind of each.
                Dim dependencies(3) As String
                dependencies(0) = "~/NotifyStaff.aspx"
                dependencies(1) = "~/Results.master"
                dependencies(2) = "~/Results.master.vb"
                dependencies(3) = "~/NotifyStaff.aspx.vb"
                ' Once wrapped, these paths are added to the page in FrameworkInitialize, so a
                ' change to any of the four files marks the built page as out of date.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Runs on every instance, not only the first. HttpServerUtility.ScriptTimeout is
            ' measured in seconds, so this sets a very long request time limit.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of handlers named Page_Load and similar, so
        ''' any page event handlers in NotifyStaff must be hooked up explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            ' Every builder ends with a call like this one. When the helper assembly is absent the
            ' call does nothing, so page rendering never depends on it.
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 225, 2, True})
            Return literal
        End Function

        ''' <summary>
        ''' Loads the helper type by assembly-qualified name with throwOnError False, so a missing
        ''' assembly yields Nothing rather than an exception, and so does a missing method on a
        ''' loaded type.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(parameters As Object())
            ' Invoke is called with a Nothing target because the helper method is treated as
            ' static; the argument array is passed through unchanged.
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(__ctrl As Control)
            ' The only content of the "head" template is a single line break.
            Dim literal As LiteralControl = __BuildControl__control2()
            ' Children are added through IParserAccessor, the same path the page parser uses, so
            ' each control runs its own AddParsedSubObject logic rather than a plain Controls.Add.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 329, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            ' The script block defines an empty client-side pageLoad function; the markup is plain
            ' literal text, so any change to the script has to be made inside this string.
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "            }" & vbCrLf & vbCrLf & "        </script>" & vbCrLf & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 391, 136, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            ' RadCodeBlock wraps the script literal, and the block is stored in RadCodeBlock1
            ' before its child is added so that the field is set even if later steps fail.
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.TemplateControl = Me
            codeBlock.ID = "RadCodeBlock1"
            Dim literal As LiteralControl = __BuildControl__control4()
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 335, 215, False})
            Return codeBlock
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            ' Opens the absolutely positioned heading container (35px from the left) and its
            ' table; the closing tags come from __BuildControl__control6, so the two strings must
            ' stay balanced.
            Dim literal As New LiteralControl(vbCrLf & "    <br />" & vbCrLf & "    <div style=""left: 35px; position: absolute"">" & vbCrLf & "        <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 550, 184, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblHeading() As WebControls.Label
            Dim label As New WebControls.Label()
            lblHeading = label
            label.TemplateControl = Me
            ' The stylesheet skin is applied before the explicit properties below, so Text and
            ' Font.Bold set here override any values from the theme's skin.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblHeading"
            label.Text = "Notify Staff"
            label.Font.Bold = True
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 734, 81, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            ' Closes the heading table and opens the main 80%-wide table whose rows hold the
            ' errors label, the three panels and the send button; it is closed in
            ' __BuildControl__control32.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    <br />" & vbCrLf & "    <br />" & vbCrLf & "    <div  style=""margin-left: 35px;"">" & vbCrLf & "        <table cellspacing=""2"" cellpadding=""3"" border=""0"" width=""80%"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 815, 269, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            ' Placeholder text for the errors label; it is only rendered once something makes
            ' lblErrors visible.
            Dim literal As New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1219, 23, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As WebControls.Label
            ' The errors label starts hidden with small, bold red text. Its child literal, added
            ' through the label's parser accessor, becomes its initial content until other code
            ' sets Text.
            Dim label As New WebControls.Label()
            lblErrors = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblErrors"
            label.Font.Bold = True
            label.ForeColor = System.Drawing.Color.Red
            label.Font.Size = WebControls.FontUnit.Smaller
            label.Visible = False
            Dim literal As LiteralControl = __BuildControl__control7()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 1084, 170, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            ' Ends the errors row and opens the row that holds the user-selection panel.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1254, 104, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1445, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(__ctrl As GridSelecting)
            ' Row selection on the client is what lets the checkbox column and the multi-row
            ' selection flag set on the grid take effect.
            __ctrl.AllowRowSelect = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(__ctrl As GridScrolling)
            ' AllowScroll together with UseStaticHeaders keeps the column headers fixed while the
            ' rows scroll underneath them.
            __ctrl.AllowScroll = True
            __ctrl.UseStaticHeaders = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(__ctrl As GridClientSettings)
            ' Client settings are split into selecting and scrolling sub-objects, each configured
            ' by its own helper on the objects the grid already owns.
            __BuildControl__control11(__ctrl.Selecting)
            __BuildControl__control12(__ctrl.Scrolling)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As GridClientSelectColumn
            ' The client select column renders a checkbox per row, which is how several users are
            ' picked for one notification.
            Dim column As New GridClientSelectColumn()
            column.UniqueName = "ClientSelectColumn"
            column.HeaderStyle.Width = New WebControls.Unit(40.0R, WebControls.UnitType.Pixel)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' TSheetsID is kept as a one-pixel-wide column. It is also named in
            ' ClientDataKeyNames, so the client side can read each selected row's key.
            column.DataField = "TSheetsID"
            column.UniqueName = "TSheetsID"
            column.HeaderStyle.Width = New WebControls.Unit(1.0R, WebControls.UnitType.Pixel)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' The USERID, FullName, EmailAddress and Department columns all follow one pattern:
            ' DataField, SortExpression and UniqueName equal the result column name. Renaming a
            ' column in the SELECT means updating all three.
            column.DataField = "USERID"
            column.FilterControlAltText = "Filter USERID column"
            column.HeaderText = "USERID"
            column.SortExpression = "USERID"
            column.UniqueName = "USERID"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "FullName"
            column.FilterControlAltText = "Filter FullName column"
            column.HeaderText = "FullName"
            column.SortExpression = "FullName"
            column.UniqueName = "FullName"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "EmailAddress"
            column.FilterControlAltText = "Filter EmailAddress column"
            column.HeaderText = "EmailAddress"
            column.SortExpression = "EmailAddress"
            column.UniqueName = "EmailAddress"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Department"
            column.FilterControlAltText = "Filter Department column"
            column.HeaderText = "Department"
            column.SortExpression = "Department"
            column.UniqueName = "Department"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(__ctrl As GridColumnCollection)
            ' Columns are added in display order: checkbox, hidden key, user id, name, email,
            ' department.
            Dim selectColumn As GridClientSelectColumn = __BuildControl__control15()
            __ctrl.Add(selectColumn)
            Dim tsheetsColumn As GridBoundColumn = __BuildControl__control16()
            __ctrl.Add(tsheetsColumn)
            Dim userIdColumn As GridBoundColumn = __BuildControl__control17()
            __ctrl.Add(userIdColumn)
            Dim fullNameColumn As GridBoundColumn = __BuildControl__control18()
            __ctrl.Add(fullNameColumn)
            Dim emailColumn As GridBoundColumn = __BuildControl__control19()
            __ctrl.Add(emailColumn)
            Dim departmentColumn As GridBoundColumn = __BuildControl__control20()
            __ctrl.Add(departmentColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(__ctrl As GridTableView)
            ' With AutoGenerateColumns off, only the six columns added in
            ' __BuildControl__control14 appear, even if the query returns more fields.
            __ctrl.AutoGenerateColumns = False
            ' The client key must be a field that the SELECT returns; the query's non-null filter
            ' guarantees each row has a value here.
            __ctrl.ClientDataKeyNames = New String() {"TSheetsID"}
            ' The master table view points at the same data source ID as the grid itself. The ID
            ' is looked up by name at data-binding time, so the data source may be added to the
            ' panel after the grid.
            __ctrl.DataSourceID = "SqlDataSource1"
            __BuildControl__control14(__ctrl.Columns)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As RadGrid
            ' The grid is stored in RadGrid1 and skinned before the explicit settings below, which
            ' then override the skin's values.
            Dim grid As New RadGrid()
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            ' Filtering by column, sorting and multi-row selection are enabled here; the
            ' per-column filter text and sort expressions are set in each column builder.
            grid.AllowFilteringByColumn = True
            grid.AllowSorting = True
            grid.AllowMultiRowSelection = True
            grid.DataSourceID = "SqlDataSource1"
            ' The render mode is set as an attribute through IAttributeAccessor rather than as a
            ' typed property.
            CType(grid, IAttributeAccessor).SetAttribute("ResolvedRenderMode", "Classic")
            grid.CellSpacing = -1
            grid.GridLines = WebControls.GridLines.Both
            ' Client settings are applied before the table view is configured; the two helpers
            ' touch separate sub-objects, so their order does not matter.
            __BuildControl__control10(grid.ClientSettings)
            __BuildControl__control13(grid.MasterTableView)
            Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 1471, 2653, False})
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4124, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlDataSource1() As WebControls.SqlDataSource
            Dim dataSource As New WebControls.SqlDataSource()
            SqlDataSource1 = dataSource
            dataSource.ID = "SqlDataSource1"
            ' Only rows with a non-null TSheetsID are listed, which keeps the grid's client data
            ' key populated for every row. No parameters are used, so the query is the same on
            ' every request.
            dataSource.SelectCommand = "SELECT [TSheetsID], [USERID], [FullName], [EmailAddress], [Department] FROM [SECUSERS] WHERE ([TSheetsID] IS NOT NULL)"
            Me.__PageInspector_SetTraceData(New Object() {dataSource, Nothing, 4150, 235, False})
            Return dataSource
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4385, 22, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPanel3() As WebControls.Panel
            Dim panel As New WebControls.Panel()
            Panel3 = panel
            panel.TemplateControl = Me
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "Panel3"
            ' Groups the grid and its data source under a fieldset-style caption; the panel's
            ' children are the grid, the data source and the whitespace between them.
            panel.GroupingText = "Select Users in TSheets to Notify"
            Dim leadingLiteral As LiteralControl = __BuildControl__control9()
            Dim grid As RadGrid
            Dim middleLiteral As LiteralControl
            Dim dataSource As WebControls.SqlDataSource
            Dim trailingLiteral As LiteralControl
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(leadingLiteral)
            ' The grid is added before SqlDataSource1; the grid resolves its DataSourceID by name
            ' at binding time, not at this point, so this order is allowed.
            grid = __BuildControlRadGrid1()
            parser.AddParsedSubObject(grid)
            middleLiteral = __BuildControl__control21()
            parser.AddParsedSubObject(middleLiteral)
            dataSource = __BuildControlSqlDataSource1()
            parser.AddParsedSubObject(dataSource)
            trailingLiteral = __BuildControl__control22()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 1358, 3061, False})
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            ' Ends the users row, adds an empty spacer row, and opens the row for the send-time
            ' panel.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4419, 186, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4671, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadDateTimePicker1() As RadDateTimePicker
            ' The picker is 200px wide. Its DataBinding handler sets MinDate, so the lower bound
            ' only applies when DataBind reaches this control.
            Dim picker As New RadDateTimePicker()
            RadDateTimePicker1 = picker
            picker.ApplyStyleSheetSkin(Me)
            picker.ID = "RadDateTimePicker1"
            picker.Width = New WebControls.Unit(200.0R, WebControls.UnitType.Pixel)
            AddHandler picker.DataBinding, AddressOf __DataBindingRadDateTimePicker1
            Me.__PageInspector_SetTraceData(New Object() {picker, Nothing, 4697, 198, False})
            Return picker
        End Function

        ''' <summary>
        ''' Runs each time the picker data-binds. It reads the current server time and keeps only
        ''' its date part.
        ''' </summary>
        Public Sub __DataBindingRadDateTimePicker1(sender As Object, e As EventArgs)
            Dim container As Control
            Dim picker As RadDateTimePicker = CType(sender, RadDateTimePicker)
            container = picker.BindingContainer
            ' Date strips the time, so MinDate is midnight of the current server day. For example,
            ' binding at mid-afternoon still allows picking an earlier hour on that same day, but
            ' rejects any earlier day.
            picker.MinDate = DateTime.Now.Date
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4895, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRequiredFieldValidator1() As WebControls.RequiredFieldValidator
            ' A required-field check on the picker: an empty picker fails validation with the red
            ' message. Dynamic display takes no layout space until the message is shown.
            Dim validator As New WebControls.RequiredFieldValidator()
            RequiredFieldValidator1 = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.Display = WebControls.ValidatorDisplay.Dynamic
            validator.ForeColor = System.Drawing.Color.Red
            validator.ID = "RequiredFieldValidator1"
            ' ControlToValidate names the picker by ID, which the validator resolves within the
            ' same naming container when validation runs.
            validator.ControlToValidate = "RadDateTimePicker1"
            validator.ErrorMessage = "Enter a valid date and time to send the notification."
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 4921, 268, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5189, 22, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPanel1() As WebControls.Panel
            Dim panel As New WebControls.Panel()
            Panel1 = panel
            panel.TemplateControl = Me
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "Panel1"
            ' Groups the send-time picker with its required-field validator, picker first, then
            ' validator.
            panel.GroupingText = "When to Send"
            Dim leadingLiteral As LiteralControl = __BuildControl__control24()
            Dim picker As RadDateTimePicker
            Dim middleLiteral As LiteralControl
            Dim validator As WebControls.RequiredFieldValidator
            Dim trailingLiteral As LiteralControl
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(leadingLiteral)
            picker = __BuildControlRadDateTimePicker1()
            parser.AddParsedSubObject(picker)
            middleLiteral = __BuildControl__control25()
            parser.AddParsedSubObject(middleLiteral)
            validator = __BuildControlRequiredFieldValidator1()
            parser.AddParsedSubObject(validator)
            trailingLiteral = __BuildControl__control26()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 4605, 618, False})
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            ' Ends the send-time row, adds another empty spacer row, and opens the row for the
            ' message panel.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5223, 186, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5480, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTextBoxRequiredFieldValidator() As WebControls.RequiredFieldValidator
            ' Required-field check on txtMessage. Here the validator is added to the panel before
            ' the text box, which is allowed because the target is found by ID only when
            ' validation runs.
            Dim validator As New WebControls.RequiredFieldValidator()
            TextBoxRequiredFieldValidator = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "TextBoxRequiredFieldValidator"
            validator.Display = WebControls.ValidatorDisplay.Dynamic
            validator.ForeColor = System.Drawing.Color.Red
            validator.ControlToValidate = "txtMessage"
            validator.ErrorMessage = "The notification text can not be empty."
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 5506, 260, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5766, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtMessage() As RadTextBox
            ' A multi-line text box capped at 500 characters through MaxLength, 100 pixels high
            ' and as wide as its container. EmptyMessage supplies the hint text shown while the
            ' box is empty.
            Dim textBox As New RadTextBox()
            txtMessage = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtMessage"
            textBox.EmptyMessage = "Enter message"
            textBox.MaxLength = 500
            textBox.TextMode = InputMode.MultiLine
            ' One Unit variable is reused: first 100 pixels for the height, then 100 percent for
            ' the width.
            Dim size As WebControls.Unit = New WebControls.Unit(100.0R, WebControls.UnitType.Pixel)
            textBox.Height = size
            size = New WebControls.Unit(100.0R, WebControls.UnitType.Percentage)
            textBox.Width = size
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 5792, 222, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6014, 22, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPanel2() As WebControls.Panel
            Dim panel As New WebControls.Panel()
            Panel2 = panel
            panel.TemplateControl = Me
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "Panel2"
            ' Groups the message validator and text box under the caption shown in the page.
            panel.GroupingText = "Notification Text"
            Dim leadingLiteral As LiteralControl = __BuildControl__control28()
            Dim validator As WebControls.RequiredFieldValidator
            Dim middleLiteral As LiteralControl
            Dim textBox As RadTextBox
            Dim trailingLiteral As LiteralControl
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(leadingLiteral)
            validator = __BuildControlTextBoxRequiredFieldValidator()
            parser.AddParsedSubObject(validator)
            middleLiteral = __BuildControl__control29()
            parser.AddParsedSubObject(middleLiteral)
            textBox = __BuildControltxtMessage()
            parser.AddParsedSubObject(textBox)
            trailingLiteral = __BuildControl__control30()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 5409, 639, False})
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            ' Ends the message row, adds a third empty spacer row, and opens the row for the send
            ' button.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6048, 186, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSend() As WebControls.Button
            ' No click handler is attached here, and SupportAutoEvents is False. Any send logic
            ' must therefore be wired to btnSend from NotifyStaff.
            Dim button As New WebControls.Button()
            btnSend = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnSend"
            button.CssClass = "ValroRixText"
            button.Text = "Send Notification to Selected Users"
            button.ToolTip = "Send Notification"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6234, 134, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            ' Closes the main table and its container opened in __BuildControl__control6.
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6368, 74, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(__ctrl As Control)
            ' Builds the main content and adds it in rendering order: script block, heading,
            ' errors label, users panel, send-time panel, message panel, button. Each literal in
            ' between carries the table markup that connects them, so reordering controls requires
            ' moving the matching literals too.
            Dim openingLiteral As LiteralControl = __BuildControl__control3()
            Dim whenPanel As WebControls.Panel
            Dim afterWhenLiteral As LiteralControl
            Dim textPanel As WebControls.Panel
            Dim afterTextLiteral As LiteralControl
            Dim sendButton As WebControls.Button
            Dim closingLiteral As LiteralControl
            Dim codeBlock As RadCodeBlock
            Dim afterCodeBlockLiteral As LiteralControl
            Dim headingLabel As WebControls.Label
            Dim afterHeadingLiteral As LiteralControl
            Dim errorsLabel As WebControls.Label
            Dim afterErrorsLiteral As LiteralControl
            Dim usersPanel As WebControls.Panel
            Dim afterUsersLiteral As LiteralControl
            ' The parser accessor of the content placeholder's container receives every child, so
            ' the controls end up in its Controls collection in the order added below.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(openingLiteral)
            codeBlock = __BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            afterCodeBlockLiteral = __BuildControl__control5()
            parser.AddParsedSubObject(afterCodeBlockLiteral)
            headingLabel = __BuildControllblHeading()
            parser.AddParsedSubObject(headingLabel)
            afterHeadingLiteral = __BuildControl__control6()
            parser.AddParsedSubObject(afterHeadingLiteral)
            errorsLabel = __BuildControllblErrors()
            parser.AddParsedSubObject(errorsLabel)
            afterErrorsLiteral = __BuildControl__control8()
            parser.AddParsedSubObject(afterErrorsLiteral)
            usersPanel = __BuildControlPanel3()
            parser.AddParsedSubObject(usersPanel)
            afterUsersLiteral = __BuildControl__control23()
            parser.AddParsedSubObject(afterUsersLiteral)
            whenPanel = __BuildControlPanel1()
            parser.AddParsedSubObject(whenPanel)
            afterWhenLiteral = __BuildControl__control27()
            parser.AddParsedSubObject(afterWhenLiteral)
            textPanel = __BuildControlPanel2()
            parser.AddParsedSubObject(textPanel)
            afterTextLiteral = __BuildControl__control31()
            parser.AddParsedSubObject(afterTextLiteral)
            sendButton = __BuildControlbtnSend()
            parser.AddParsedSubObject(sendButton)
            closingLiteral = __BuildControl__control32()
            parser.AddParsedSubObject(closingLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As notifystaff_aspx)
            ' The title is cleared and the master file is set before the content templates are
            ' registered, so the templates are matched to Results.master.
            __ctrl.Title = ""
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            ' The template names must match ContentPlaceHolder IDs in Results.master; a name with
            ' no matching placeholder fails when the master page is applied.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            ' Templates are stored as delegates. __BuildControlContent1 and __BuildControlContent2
            ' run only when the master page instantiates them, not during this call.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            ' Only whitespace literals are added directly to the page; all visible content goes
            ' through the two content templates.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, then the control tree is built, so the controls
            ' exist before any later page stage uses them.
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            ' Registers the dependency list computed by the first constructor call.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request input validation, so form, query string and cookie values are
            ' checked when they are first read, and suspicious input raises an exception.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed constant is returned on every call; no state of the instance affects it.
            Return 292950239
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Adds nothing to the base request handling; the whole page lifecycle runs in the base
            ' class.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
