Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports Telerik.Web.UI.PageLayout
Imports Telerik.Web.UI.PageLayout.Enums

Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control147(ByVal columns As LayoutColumnCollection)
        Dim column As LayoutColumn = __BuildControl__control148()
        columns.Add(column)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control146() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = RowType.Region
        row.WrapperHtmlTag = TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control147(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 37409, 1464, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control111(ByVal rows As LayoutRowCollection)
        Dim row1 As LayoutRow = __BuildControl__control112()
        rows.Add(row1)
        Dim row2 As LayoutRow = __BuildControl__control118()
        rows.Add(row2)
        Dim row3 As LayoutRow = __BuildControlrowHeightToThird()
        rows.Add(row3)
        Dim row4 As LayoutRow = __BuildControlrowHeightToFourth()
        rows.Add(row4)
        Dim row5 As LayoutRow = __BuildControl__control131()
        rows.Add(row5)
        Dim row6 As LayoutRow = __BuildControl__control136()
        rows.Add(row6)
        Dim row7 As LayoutRow = __BuildControl__control141()
        rows.Add(row7)
        Dim row8 As LayoutRow = __BuildControl__control146()
        rows.Add(row8)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control110() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = RowType.Region
        row.CssClass = "contentJob"
        __BuildControl__control111(row.Rows)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 26601, 12435, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control109(ByVal rows As LayoutRowCollection)
        Dim row As LayoutRow = __BuildControl__control110()
        rows.Add(row)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPageLayout2() As RadPageLayout
        Dim layout As New RadPageLayout()
        RadPageLayout2 = layout
        layout.ApplyStyleSheetSkin(Me)
        layout.ID = "RadPageLayout2"
        layout.GridType = GridType.Fluid
        __BuildControl__control109(layout.Rows)
        Me.__PageInspector_SetTraceData(New Object() {layout, Nothing, 26460, 12662, False})
        Return layout
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control151() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                        </div>" & vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 39122, 118, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlElevatorInfo() As Panel
        Dim infoPanel As New Panel()
        pnlElevatorInfo = infoPanel
        infoPanel.ApplyStyleSheetSkin(Me)
        infoPanel.ID = "pnlElevatorInfo"
        infoPanel.GroupingText = "Elevator Details"
        infoPanel.CssClass = "Panel_ElevatorInfo"
        Dim leadingLiteral As LiteralControl = __BuildControl__control108()
        Dim layout As RadPageLayout
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = infoPanel
        parser.AddParsedSubObject(leadingLiteral)
        layout = __BuildControlRadPageLayout2()
        parser.AddParsedSubObject(layout)
        trailingLiteral = __BuildControl__control151()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {infoPanel, Nothing, 26201, 13051, False})
        Return infoPanel
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control107(ByVal container As PlaceHolder)
        Dim infoPanel As Panel = __BuildControlpnlElevatorInfo()
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(infoPanel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control106() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        __BuildControl__control107(row.Content)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 26069, 13309, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control155() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                        <label for=""rtbInstructions"" class=""Label_Default"">" & vbCrLf & "                                                            Any Special Requirements or Questions</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 39682, 274, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrtbInstructions() As RadTextBox
        Dim textBox As New RadTextBox()
        rtbInstructions = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "rtbInstructions"
        textBox.Width = New Unit(100.0R, UnitType.Percentage)
        textBox.TextMode = InputMode.MultiLine
        textBox.Height = New Unit(75.0R, UnitType.Pixel)
        textBox.Resize = ResizeMode.None
        textBox.MaxLength = 254
        textBox.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 39956, 299, False})
        Return textBox
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control156() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 40255, 54, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control154() As LayoutColumn
        Dim column As New LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 12
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim leadingLiteral As LiteralControl = __BuildControl__control155()
        Dim textBox As RadTextBox
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = column
        parser.AddParsedSubObject(leadingLiteral)
        textBox = __BuildControlrtbInstructions()
        parser.AddParsedSubObject(textBox)
        trailingLiteral = __BuildControl__control156()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 39613, 719, False})
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control153(ByVal columns As LayoutColumnCollection)
        Dim column As LayoutColumn = __BuildControl__control154()
        columns.Add(column)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control152() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = RowType.Region
        row.WrapperHtmlTag = TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control153(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 39424, 1034, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control160() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                        <label for=""rcbFoundUs"" class=""Label_Default"">" & vbCrLf & "                                                            How Did You Find Us</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 40762, 251, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrcbFoundUs() As RadComboBox
        Dim combo As New RadComboBox()
        rcbFoundUs = combo
        combo.ApplyStyleSheetSkin(Me)
        combo.ID = "rcbFoundUs"
        combo.Width = New Unit(100.0R, UnitType.Percentage)
        combo.EmptyMessage = "Select One"
        combo.CssClass = "RadComboBox_Default"
        combo.DataSourceID = "SqlDataSourceFoundUs"
        combo.DataTextField = "Description"
        combo.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {combo, Nothing, 41013, 410, False})
        Return combo
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control161() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 41423, 54, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control159() As LayoutColumn
        Dim column As New LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 12
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim leadingLiteral As LiteralControl = __BuildControl__control160()
        Dim combo As RadComboBox
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = column
        parser.AddParsedSubObject(leadingLiteral)
        combo = __BuildControlrcbFoundUs()
        parser.AddParsedSubObject(combo)
        trailingLiteral = __BuildControl__control161()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 40693, 807, False})
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control158(ByVal columns As LayoutColumnCollection)
        Dim column As LayoutColumn = __BuildControl__control159()
        columns.Add(column)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control157() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = RowType.Region
        row.WrapperHtmlTag = TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control158(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 40504, 1122, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control79(ByVal rows As LayoutRowCollection)
        Dim row1 As LayoutRow = __BuildControl__control80()
        rows.Add(row1)
        Dim row2 As LayoutRow = __BuildControl__control88()
        rows.Add(row2)
        Dim row3 As LayoutRow = __BuildControl__control96()
        rows.Add(row3)
        Dim row4 As LayoutRow = __BuildControl__control106()
        rows.Add(row4)
        Dim row5 As LayoutRow = __BuildControl__control152()
        rows.Add(row5)
        Dim row6 As LayoutRow = __BuildControl__control157()
        rows.Add(row6)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As LayoutRow
        Dim row As New LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = RowType.Region
        row.CssClass = "contentJob"
        __BuildControl__control79(row.Rows)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 19204, 22529, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control77(ByVal rows As LayoutRowCollection)
        Dim row As LayoutRow = __BuildControl__control78()
        rows.Add(row)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPageLayout1() As RadPageLayout
        Dim layout As New RadPageLayout()
        RadPageLayout1 = layout
        layout.ApplyStyleSheetSkin(Me)
        layout.ID = "RadPageLayout1"
        layout.GridType = GridType.Fluid
        __BuildControl__control77(layout.Rows)
        Me.__PageInspector_SetTraceData(New Object() {layout, Nothing, 19091, 22700, False})
        Return layout
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control162() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 41791, 62, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlJobInfo() As Panel
        Dim infoPanel As New Panel()
        pnlJobInfo = infoPanel
        infoPanel.ApplyStyleSheetSkin(Me)
        infoPanel.ID = "pnlJobInfo"
        infoPanel.GroupingText = "Job Information"
        infoPanel.CssClass = "Panel_JobInfo"
        Dim leadingLiteral As LiteralControl = __BuildControl__control76()
        Dim layout As RadPageLayout
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = infoPanel
        parser.AddParsedSubObject(leadingLiteral)
        layout = __BuildControlRadPageLayout1()
        parser.AddParsedSubObject(layout)
        trailingLiteral = __BuildControl__control162()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {infoPanel, Nothing, 18904, 22961, False})
        Return infoPanel
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control169() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 42366, 50, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrbSubmit() As RadButton
        Dim button As New RadButton()
        rbSubmit = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "rbSubmit"
        button.Text = "Submit"
        button.Width = New Unit(50.0R, UnitType.Percentage)
        button.BackColor = System.Drawing.Color.LightGray
        button.AutoPostBack = True
        button.CausesValidation = True
        button.SingleClick = True
        button.SingleClickText = "Submitting..."
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 42416, 314, False})
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control170() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                            ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 42730, 46, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control168() As LayoutColumn
        Dim column As New LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim leadingLiteral As LiteralControl = __BuildControl__control169()
        Dim button As RadButton
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = column
        parser.AddParsedSubObject(leadingLiteral)
        button = __BuildControlrbSubmit()
        parser.AddParsedSubObject(button)
        trailingLiteral = __BuildControl__control170()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 42298, 501, False})
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control172() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                                ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 42922, 50, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrbReset() As RadButton
        Dim button As New RadButton()
        rbReset = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "rbReset"
        button.Text = "Reset"
        button.CausesValidation = False
        button.OnClientClicked = "Reset"
        button.AutoPostBack = False
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 42972, 253, False})
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control173() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                            ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 43225, 46, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control171() As LayoutColumn
        Dim column As New LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        column.Push = 4
        Dim leadingLiteral As LiteralControl = __BuildControl__control172()
        Dim button As RadButton
        Dim trailingLiteral As LiteralControl
        Dim parser As IParserAccessor = column
        parser.AddParsedSubObject(leadingLiteral)
        button = __BuildControlrbReset()
        parser.AddParsedSubObject(button)
        trailingLiteral = __BuildControl__control173()
        parser.AddParsedSubObject(trailingLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 42845, 449, False})
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control167(ByVal columns As LayoutColumnCollection)
        Dim submitColumn As LayoutColumn = __BuildControl__control168()
        columns.Add(submitColumn)
        Dim resetColumn As LayoutColumn = __BuildControl__control171()
        columns.Add(resetColumn)
    End Sub
End Class
End Namespace
