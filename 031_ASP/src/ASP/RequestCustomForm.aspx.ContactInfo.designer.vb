Option Strict On
Option Explicit On

Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbEmail"" class=""Label_Required"">" & vbCrLf & "                                                            Email*</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 14345, 237, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrfvEmail() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim validator As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
        Me.rfvEmail = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "rfvEmail"
        validator.ControlToValidate = "rtbEmail"
        validator.ErrorMessage = "Please enter email address."
        validator.Text = "[Required]"
        validator.Display = System.Web.UI.WebControls.ValidatorDisplay.Static
        validator.CssClass = "Validation_Label"
        Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 14582, 343, False})
        Return validator
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 14925, 58, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrtbEmail() As Global.Telerik.Web.UI.RadTextBox
        Dim textBox As Global.Telerik.Web.UI.RadTextBox = New Global.Telerik.Web.UI.RadTextBox()
        Me.rtbEmail = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "rtbEmail"
        Dim width As System.Web.UI.WebControls.Unit = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
        textBox.Width = width
        textBox.MaxLength = 100
        textBox.CssClass = "Input_Required"
        Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 14983, 183, False})
        Return textBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 15166, 54, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As Global.Telerik.Web.UI.LayoutColumn
        Dim column As Global.Telerik.Web.UI.LayoutColumn = New Global.Telerik.Web.UI.LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim labelLiteral As System.Web.UI.LiteralControl = __BuildControl__control65()
        Dim validator As System.Web.UI.WebControls.RequiredFieldValidator
        Dim middleLiteral As System.Web.UI.LiteralControl
        Dim textBox As Global.Telerik.Web.UI.RadTextBox
        Dim endLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = column
        parser.AddParsedSubObject(labelLiteral)
        validator = __BuildControlrfvEmail()
        parser.AddParsedSubObject(validator)
        middleLiteral = __BuildControl__control66()
        parser.AddParsedSubObject(middleLiteral)
        textBox = __BuildControlrtbEmail()
        parser.AddParsedSubObject(textBox)
        endLiteral = __BuildControl__control67()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 14277, 966, False})
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control58(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim firstColumn As Global.Telerik.Web.UI.LayoutColumn = __BuildControl__control59()
        __ctrl.Add(firstColumn)
        Dim secondColumn As Global.Telerik.Web.UI.LayoutColumn = __BuildControl__control64()
        __ctrl.Add(secondColumn)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As Global.Telerik.Web.UI.LayoutRow
        Dim row As Global.Telerik.Web.UI.LayoutRow = New Global.Telerik.Web.UI.LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        row.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control58(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 12736, 2633, False})
        Return row
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbMobile"" style=""padding-right: 80%"" class=""Label_Default"">" & vbCrLf & "                                                            Mobile</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 15672, 264, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrtbMobile() As Global.Telerik.Web.UI.RadTextBox
        Dim textBox As Global.Telerik.Web.UI.RadTextBox = New Global.Telerik.Web.UI.RadTextBox()
        Me.rtbMobile = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "rtbMobile"
        Dim width As System.Web.UI.WebControls.Unit = New System.Web.UI.WebControls.Unit(60.0R, System.Web.UI.WebControls.UnitType.Percentage)
        textBox.Width = width
        textBox.MaxLength = 21
        textBox.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 15936, 181, False})
        Return textBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 16117, 58, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrtbMobileExtension() As Global.Telerik.Web.UI.RadTextBox
        Dim textBox As Global.Telerik.Web.UI.RadTextBox = New Global.Telerik.Web.UI.RadTextBox()
        Me.rtbMobileExtension = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "rtbMobileExtension"
        Dim width As System.Web.UI.WebControls.Unit = New System.Web.UI.WebControls.Unit(20.0R, System.Web.UI.WebControls.UnitType.Percentage)
        textBox.Width = width
        textBox.MaxLength = 10
        textBox.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 16175, 251, False})
        Return textBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 16426, 54, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As Global.Telerik.Web.UI.LayoutColumn
        Dim column As Global.Telerik.Web.UI.LayoutColumn = New Global.Telerik.Web.UI.LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim labelLiteral As System.Web.UI.LiteralControl = __BuildControl__control71()
        Dim mobileBox As Global.Telerik.Web.UI.RadTextBox
        Dim middleLiteral As System.Web.UI.LiteralControl
        Dim extensionBox As Global.Telerik.Web.UI.RadTextBox
        Dim endLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = column
        parser.AddParsedSubObject(labelLiteral)
        mobileBox = __BuildControlrtbMobile()
        parser.AddParsedSubObject(mobileBox)
        middleLiteral = __BuildControl__control72()
        parser.AddParsedSubObject(middleLiteral)
        extensionBox = __BuildControlrtbMobileExtension()
        parser.AddParsedSubObject(extensionBox)
        endLiteral = __BuildControl__control73()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 15604, 899, False})
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control69(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim column As Global.Telerik.Web.UI.LayoutColumn = __BuildControl__control70()
        __ctrl.Add(column)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As Global.Telerik.Web.UI.LayoutRow
        Dim row As Global.Telerik.Web.UI.LayoutRow = New Global.Telerik.Web.UI.LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        row.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control69(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 15415, 1824, False})
        Return row
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control22(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutRowCollection)
        Dim firstRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control23()
        __ctrl.Add(firstRow)
        Dim secondRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control33()
        __ctrl.Add(secondRow)
        Dim thirdRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control38()
        __ctrl.Add(thirdRow)
        Dim fourthRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control46()
        __ctrl.Add(fourthRow)
        Dim emailRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control57()
        __ctrl.Add(emailRow)
        Dim mobileRow As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control68()
        __ctrl.Add(mobileRow)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As Global.Telerik.Web.UI.LayoutRow
        Dim row As Global.Telerik.Web.UI.LayoutRow = New Global.Telerik.Web.UI.LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        row.CssClass = "contentContact"
        __BuildControl__control22(row.Rows)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 3108, 15606, False})
        Return row
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutRowCollection)
        Dim row As Global.Telerik.Web.UI.LayoutRow = __BuildControl__control21()
        __ctrl.Add(row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrplContact() As Global.Telerik.Web.UI.RadPageLayout
        Dim layout As Global.Telerik.Web.UI.RadPageLayout = New Global.Telerik.Web.UI.RadPageLayout()
        Me.rplContact = layout
        layout.ApplyStyleSheetSkin(Me)
        layout.ID = "rplContact"
        layout.GridType = Global.Telerik.Web.UI.PageLayout.Enums.GridType.Fluid
        __BuildControl__control20(layout.Rows)
        Me.__PageInspector_SetTraceData(New Object() {layout, Nothing, 2999, 15773, False})
        Return layout
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 18772, 62, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlpnlContactInfo() As System.Web.UI.WebControls.Panel
        Dim panel As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
        Me.pnlContactInfo = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "pnlContactInfo"
        panel.GroupingText = "Contact Information"
        panel.CssClass = "Panel_PersonalInfo"
        Dim startLiteral As System.Web.UI.LiteralControl = __BuildControl__control19()
        Dim layout As Global.Telerik.Web.UI.RadPageLayout
        Dim endLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = panel
        parser.AddParsedSubObject(startLiteral)
        layout = __BuildControlrplContact()
        parser.AddParsedSubObject(layout)
        endLiteral = __BuildControl__control74()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 2765, 16081, False})
        Return panel
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                        <br />" & vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 18846, 58, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                            <div class=""Div_JobInfo"">" & vbCrLf & "                                ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 19002, 89, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rcbRequiredDate"" class=""Label_Default"">" & vbCrLf & "                                                            Approximate Installation Date</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 19610, 266, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrcbRequiredDate() As Global.Telerik.Web.UI.RadComboBox
        Dim comboBox As Global.Telerik.Web.UI.RadComboBox = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbRequiredDate = comboBox
        comboBox.ApplyStyleSheetSkin(Me)
        comboBox.ID = "rcbRequiredDate"
        Dim width As System.Web.UI.WebControls.Unit = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
        comboBox.Width = width
        comboBox.EmptyMessage = "Select One"
        comboBox.CssClass = "RadComboBox_Default"
        comboBox.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        comboBox.DataSourceID = "SqlDataSourceRequiredDate"
        comboBox.DataTextField = "Description"
        comboBox.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {comboBox, Nothing, 19876, 448, False})
        Return comboBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 20324, 54, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As Global.Telerik.Web.UI.LayoutColumn
        Dim column As Global.Telerik.Web.UI.LayoutColumn = New Global.Telerik.Web.UI.LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim labelLiteral As System.Web.UI.LiteralControl = __BuildControl__control83()
        Dim comboBox As Global.Telerik.Web.UI.RadComboBox
        Dim endLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = column
        parser.AddParsedSubObject(labelLiteral)
        comboBox = __BuildControlrcbRequiredDate()
        parser.AddParsedSubObject(comboBox)
        endLiteral = __BuildControl__control84()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 19542, 859, False})
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rcbStructureType"" class=""Label_Default"">" & vbCrLf & "                                                            Structure Type</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 20523, 252, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrcbStructureType() As Global.Telerik.Web.UI.RadComboBox
        Dim comboBox As Global.Telerik.Web.UI.RadComboBox = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbStructureType = comboBox
        comboBox.ApplyStyleSheetSkin(Me)
        comboBox.ID = "rcbStructureType"
        Dim width As System.Web.UI.WebControls.Unit = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
        comboBox.Width = width
        comboBox.EmptyMessage = "Select One"
        comboBox.CssClass = "RadComboBox_Default"
        comboBox.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        comboBox.DataSourceID = "SqlDataSourceStructureType"
        comboBox.DataTextField = "Description"
        comboBox.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {comboBox, Nothing, 20775, 450, False})
        Return comboBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 21225, 54, True})
        Return literal
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As Global.Telerik.Web.UI.LayoutColumn
        Dim column As Global.Telerik.Web.UI.LayoutColumn = New Global.Telerik.Web.UI.LayoutColumn()
        column.ApplyStyleSheetSkin(Me)
        column.Span = 6
        column.SpanXs = 12
        column.CssClass = "contentColumn"
        Dim labelLiteral As System.Web.UI.LiteralControl = __BuildControl__control86()
        Dim comboBox As Global.Telerik.Web.UI.RadComboBox
        Dim endLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = column
        parser.AddParsedSubObject(labelLiteral)
        comboBox = __BuildControlrcbStructureType()
        parser.AddParsedSubObject(comboBox)
        endLiteral = __BuildControl__control87()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 20455, 847, False})
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control81(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim dateColumn As Global.Telerik.Web.UI.LayoutColumn = __BuildControl__control82()
        __ctrl.Add(dateColumn)
        Dim structureColumn As Global.Telerik.Web.UI.LayoutColumn = __BuildControl__control85()
        __ctrl.Add(structureColumn)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As Global.Telerik.Web.UI.LayoutRow
        Dim row As Global.Telerik.Web.UI.LayoutRow = New Global.Telerik.Web.UI.LayoutRow()
        row.ApplyStyleSheetSkin(Me)
        row.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        row.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        row.CssClass = "contentRow"
        __BuildControl__control81(row.Columns)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 19353, 2075, False})
        Return row
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rcbElevatorType"" class=""Label_Default"">" & vbCrLf & "                                                            Elevator Type</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 21731, 250, True})
        Return literal
    End Function

End Class
End Namespace
