Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control166() As Telerik.Web.UI.LayoutRow
        Dim ctrl As Telerik.Web.UI.LayoutRow = New Telerik.Web.UI.LayoutRow()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Telerik.Web.UI.PageLayout.Enums.RowType.Container
        ctrl.WrapperHtmlTag = Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control167(ctrl.Columns)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 42125
        traceData(3) = 1279
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control176() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 43776
        traceData(3) = 50
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControllblMessages() As System.Web.UI.WebControls.Label
        Dim ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        lblMessages = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblMessages"
        ctrl.CssClass = "Info_Messages"
        ctrl.Text = "Thank you for your request.  Someone will be following up with you shortly."
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 43826
        traceData(3) = 153
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control177() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 43979
        traceData(3) = 46
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control175() As Telerik.Web.UI.LayoutColumn
        Dim ctrl As Telerik.Web.UI.LayoutColumn = New Telerik.Web.UI.LayoutColumn()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim leadingLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control176()
        Dim messageLabel As System.Web.UI.WebControls.Label
        Dim trailingLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(leadingLiteral)
        messageLabel = Me.__BuildControllblMessages()
        parser.AddParsedSubObject(messageLabel)
        trailingLiteral = Me.__BuildControl__control177()
        parser.AddParsedSubObject(trailingLiteral)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 43706
        traceData(3) = 342
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control174(ByVal __ctrl As Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim column As Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control175()
        __ctrl.Add(column)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlrowMessages() As Telerik.Web.UI.LayoutRow
        Dim ctrl As Telerik.Web.UI.LayoutRow = New Telerik.Web.UI.LayoutRow()
        rowMessages = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rowMessages"
        ctrl.RowType = Telerik.Web.UI.PageLayout.Enums.RowType.Container
        ctrl.WrapperHtmlTag = Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.Visible = False
        ctrl.CssClass = "Div_Messages"
        Me.__BuildControl__control174(ctrl.Columns)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 43442
        traceData(3) = 716
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control180() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 44532
        traceData(3) = 50
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlValidationSummary1() As System.Web.UI.WebControls.ValidationSummary
        Dim ctrl As System.Web.UI.WebControls.ValidationSummary = New System.Web.UI.WebControls.ValidationSummary()
        ValidationSummary1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ValidationSummary1"
        ctrl.HeaderText = "Please Enter All Required Fields:"
        ctrl.DisplayMode = System.Web.UI.WebControls.ValidationSummaryDisplayMode.BulletList
        ctrl.ShowMessageBox = True
        ctrl.ShowSummary = True
        ctrl.CssClass = "Validation_Summary"
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 44582
        traceData(3) = 260
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control181() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 44842
        traceData(3) = 46
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control179() As Telerik.Web.UI.LayoutColumn
        Dim ctrl As Telerik.Web.UI.LayoutColumn = New Telerik.Web.UI.LayoutColumn()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim leadingLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control180()
        Dim summary As System.Web.UI.WebControls.ValidationSummary
        Dim trailingLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(leadingLiteral)
        summary = Me.__BuildControlValidationSummary1()
        parser.AddParsedSubObject(summary)
        trailingLiteral = Me.__BuildControl__control181()
        parser.AddParsedSubObject(trailingLiteral)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 44463
        traceData(3) = 448
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control178(ByVal __ctrl As Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim column As Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control179()
        __ctrl.Add(column)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlrowValidation() As Telerik.Web.UI.LayoutRow
        Dim ctrl As Telerik.Web.UI.LayoutRow = New Telerik.Web.UI.LayoutRow()
        rowValidation = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rowValidation"
        ctrl.RowType = Telerik.Web.UI.PageLayout.Enums.RowType.Container
        ctrl.WrapperHtmlTag = Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "Div_Validation"
        ctrl.Visible = True
        Me.__BuildControl__control178(ctrl.Columns)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 44196
        traceData(3) = 825
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control165(ByVal __ctrl As Telerik.Web.UI.PageLayout.LayoutRowCollection)
        Dim contentRow As Telerik.Web.UI.LayoutRow = Me.__BuildControl__control166()
        __ctrl.Add(contentRow)
        Dim messagesRow As Telerik.Web.UI.LayoutRow = Me.__BuildControlrowMessages()
        __ctrl.Add(messagesRow)
        Dim validationRow As Telerik.Web.UI.LayoutRow = Me.__BuildControlrowValidation()
        __ctrl.Add(validationRow)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control164() As Telerik.Web.UI.LayoutRow
        Dim ctrl As Telerik.Web.UI.LayoutRow = New Telerik.Web.UI.LayoutRow()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Telerik.Web.UI.PageLayout.Enums.RowType.Container
        ctrl.CssClass = "contentJob"
        Me.__BuildControl__control165(ctrl.Rows)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 41992
        traceData(3) = 3120
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control163(ByVal __ctrl As Telerik.Web.UI.PageLayout.LayoutRowCollection)
        Dim row As Telerik.Web.UI.LayoutRow = Me.__BuildControl__control164()
        __ctrl.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlrplButtons() As Telerik.Web.UI.RadPageLayout
        Dim ctrl As Telerik.Web.UI.RadPageLayout = New Telerik.Web.UI.RadPageLayout()
        rplButtons = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rplButtons"
        ctrl.GridType = Telerik.Web.UI.PageLayout.Enums.GridType.Fluid
        Me.__BuildControl__control163(ctrl.Rows)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 41891
        traceData(3) = 3271
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control18(ByVal __ctrl As System.Web.UI.WebControls.PlaceHolder)
        Dim contactPanel As System.Web.UI.WebControls.Panel = Me.__BuildControlpnlContactInfo()
        Dim separatorLiteral As System.Web.UI.LiteralControl
        Dim jobPanel As System.Web.UI.WebControls.Panel
        Dim buttonsLayout As Telerik.Web.UI.RadPageLayout
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(contactPanel)
        separatorLiteral = Me.__BuildControl__control75()
        parser.AddParsedSubObject(separatorLiteral)
        jobPanel = Me.__BuildControlpnlJobInfo()
        parser.AddParsedSubObject(jobPanel)
        buttonsLayout = Me.__BuildControlrplButtons()
        parser.AddParsedSubObject(buttonsLayout)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control17() As Telerik.Web.UI.LayoutRow
        Dim ctrl As Telerik.Web.UI.LayoutRow = New Telerik.Web.UI.LayoutRow()
        ctrl.ApplyStyleSheetSkin(Me)
        Me.__BuildControl__control18(ctrl.Content)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 2689
        traceData(3) = 42543
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Sub __BuildControl__control16(ByVal __ctrl As Telerik.Web.UI.PageLayout.LayoutRowCollection)
        Dim row As Telerik.Web.UI.LayoutRow = Me.__BuildControl__control17()
        __ctrl.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlrplContent() As Telerik.Web.UI.RadPageLayout
        Dim ctrl As Telerik.Web.UI.RadPageLayout = New Telerik.Web.UI.RadPageLayout()
        rplContent = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rplContent"
        ctrl.GridType = Telerik.Web.UI.PageLayout.Enums.GridType.Fluid
        Me.__BuildControl__control16(ctrl.Rows)
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 2600
        traceData(3) = 42670
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control182() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45270
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceState() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceState = ctrl
        ctrl.ID = "SqlDataSourceState"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_States]"
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45284
        traceData(3) = 198
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control183() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45482
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceCountries() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceCountries = ctrl
        ctrl.ID = "SqlDataSourceCountries"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_Countries]"
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45496
        traceData(3) = 205
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control184() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45701
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceRequiredDate() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceRequiredDate = ctrl
        ctrl.ID = "SqlDataSourceRequiredDate"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Approximate Installation Date' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 45715
        traceData(3) = 309
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control185() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46024
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceStructureType() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceStructureType = ctrl
        ctrl.ID = "SqlDataSourceStructureType"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Structure Type' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46038
        traceData(3) = 295
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control186() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46333
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceElevatorType() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceElevatorType = ctrl
        ctrl.ID = "SqlDataSourceElevatorType"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Elevator Type' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46347
        traceData(3) = 293
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control187() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46640
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceBuildingType() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceBuildingType = ctrl
        ctrl.ID = "SqlDataSourceBuildingType"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Building Type' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46654
        traceData(3) = 293
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control188() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46947
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceElevatorStops() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceElevatorStops = ctrl
        ctrl.ID = "SqlDataSourceElevatorStops"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Elevator Stops' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 46961
        traceData(3) = 295
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control189() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47256
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceLanding() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceLanding = ctrl
        ctrl.ID = "SqlDataSourceLanding"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Landing Setup' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47270
        traceData(3) = 288
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control190() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47558
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceInstallationArea() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceInstallationArea = ctrl
        ctrl.ID = "SqlDataSourceInstallationArea"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Installation Area' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47572
        traceData(3) = 301
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control191() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47873
        traceData(3) = 14
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControlSqlDataSourceFoundUs() As System.Web.UI.WebControls.SqlDataSource
        Dim ctrl As System.Web.UI.WebControls.SqlDataSource = New System.Web.UI.WebControls.SqlDataSource()
        SqlDataSourceFoundUs = ctrl
        ctrl.ID = "SqlDataSourceFoundUs"
        ctrl.ProviderName = "System.Data.SqlClient"
        ctrl.SelectCommand = "SELECT [Code], [Description] FROM [Lookup_ContactCategoryCodes] WHERE [ProjectCategory] = 'Found Us' Order By AddedOn "
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 47887
        traceData(3) = 283
        traceData(4) = False
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode>
    Private Function __BuildControl__control192() As System.Web.UI.LiteralControl
        Dim ctrl As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "        ")
        Dim thisPage As requestcustomform_aspx = Me
        Dim traceData As Object() = New Object(4) {}
        traceData(0) = ctrl
        traceData(1) = Nothing
        traceData(2) = 48170
        traceData(3) = 10
        traceData(4) = True
        thisPage.__PageInspector_SetTraceData(traceData)
        Return ctrl
    End Function

End Class
End Namespace
