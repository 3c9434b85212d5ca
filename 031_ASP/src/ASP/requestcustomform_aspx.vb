' Builds part of a page's server control tree for an address and phone form, using Telerik
' PageLayout rows and columns for the company name, two address lines, city, state, zip and phone
' fields. Control flows downward: a row builder passes its Columns collection to a column-filling
' Sub, which calls column builders, and each column builder calls leaf builders and adds their
' controls in the order they must render. Each input builder also stores its new control in a page
' member such as rtbCity, which is the state this tree shares with the rest of the page class.
' Every builder passes its finished control to __PageInspector_SetTraceData before returning it.
Namespace ASP
    Partial Public Class requestcustomform_aspx
        Inherits Global.RequestCustomForm

        ''' <summary>
        ''' The attribute marks the method as non-user code, so a debugger using Just My Code steps
        ''' over it. The method builds a column holding the literal from __BuildControl__control36,
        ''' the RadTextBox from __BuildControlrtbCompanyName and a trailing literal. Span 6 takes
        ''' half of the 12-unit grid at normal widths, and SpanXs 12 makes the column fill the whole
        ''' row on extra-small screens.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            ' The skin is applied before any property is set, so the explicit values assigned
            ' below override skin values; if this call came after them, the skin could overwrite
            ' them.
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control36()
            Dim textBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            ' Children are added through IParserAccessor.AddParsedSubObject, the same entry point
            ' the markup parser uses, and they render in the order added, so the label text comes
            ' before the box.
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            textBox = __BuildControlrtbCompanyName()
            parser.AddParsedSubObject(textBox)
            trailing = __BuildControl__control37()
            parser.AddParsedSubObject(trailing)
            ' Trace array layout: index 0 is the control, index 1 is Nothing, indexes 2 and 3 are
            ' integers passed through unchanged, and index 4 is a flag that is True for every
            ' LiteralControl builder here and False for all the others.
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 5764
            traceData(3) = 658
            traceData(4) = False
            ' Nothing is read back from the trace call, so the column returned is the same object
            ' that was recorded.
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        ''' <summary>
        ''' Adds the single company-name column to a row's column collection; the collection is
        ''' passed in rather than returned, so the columns belong to the caller's row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal columns As Telerik.Web.UI.PageLayout.LayoutColumnCollection)
            Dim column As Telerik.Web.UI.LayoutColumn = __BuildControl__control35()
            columns.Add(column)
        End Sub

        ''' <summary>
        ''' Builds the first content row, which holds the company-name column. Every row builder
        ''' here sets the CssClass "contentRow", so a style rule for that class affects all the rows
        ''' together.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As Telerik.Web.UI.LayoutRow
            Dim row As New Telerik.Web.UI.LayoutRow()
            row.ApplyStyleSheetSkin(Me)
            ' RowType and WrapperHtmlTag are set by casting raw integers to the Telerik enums, so
            ' changing a number selects a different enum member.
            row.RowType = CType(2, Telerik.Web.UI.PageLayout.Enums.RowType)
            row.WrapperHtmlTag = CType(0, Telerik.Web.UI.PageLayout.TagName)
            row.CssClass = "contentRow"
            ' Columns are filled only after the row's skin and properties are set. The row holds
            ' one Span 6 column, so 6 of its 12 units stay empty at normal widths.
            __BuildControl__control34(row.Columns)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = row
            traceData(1) = Nothing
            traceData(2) = 5575
            traceData(3) = 1587
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return row
        End Function

        ''' <summary>
        ''' Returns the static HTML that comes before the first address box: a label whose for
        ''' attribute is "rtbAddressLine1", the same string as the ID set in
        ''' __BuildControlrtbAddressLine1, with the Label_Default class instead of the
        ''' Label_Required class the Phone label uses.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As System.Web.UI.LiteralControl
            ' The newlines and indentation in the string are kept exactly as written, so the
            ' page's HTML keeps the markup's layout.
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbAddressLine1"" class=""Label_Default"">" & vbCrLf & "                                                            Address Line 1</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 7465
            traceData(3) = 251
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the first address box and assigns it to the rtbAddressLine1 member before
        ''' configuring it, so the member and the control tree refer to the same instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbAddressLine1() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbAddressLine1 = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbAddressLine1"
            ' A width of 100 percent is relative to the enclosing column, so the box grows and
            ' shrinks with the column's Span.
            Dim boxWidth As New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            ' MaxLength 50 sets the input length limit that is rendered for the browser. Nothing
            ' in this builder checks the length of the posted value.
            textBox.MaxLength = 50
            textBox.CssClass = "Input_Default"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 7716
            traceData(3) = 249
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 7965
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control41()
            Dim textBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            textBox = __BuildControlrtbAddressLine1()
            parser.AddParsedSubObject(textBox)
            trailing = __BuildControl__control42()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 7397
            traceData(3) = 645
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbAddressLine2"" class=""Label_Default"">" & vbCrLf & "                                                            Address Line 2</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 8164
            traceData(3) = 251
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Matches the first address box exactly, with 100 percent width, MaxLength 50 and
        ''' Input_Default. Only the member it fills and its ID differ.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbAddressLine2() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbAddressLine2 = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbAddressLine2"
            Dim boxWidth As New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            textBox.MaxLength = 50
            textBox.CssClass = "Input_Default"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 8415
            traceData(3) = 249
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 8664
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control44()
            Dim textBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            textBox = __BuildControlrtbAddressLine2()
            parser.AddParsedSubObject(textBox)
            trailing = __BuildControl__control45()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 8096
            traceData(3) = 645
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control39(ByVal columns As Telerik.Web.UI.PageLayout.LayoutColumnCollection)
            Dim firstColumn As Telerik.Web.UI.LayoutColumn = __BuildControl__control40()
            columns.Add(firstColumn)
            Dim secondColumn As Telerik.Web.UI.LayoutColumn = __BuildControl__control43()
            columns.Add(secondColumn)
        End Sub

        ''' <summary>
        ''' Second content row, holding the two address columns. Its RowType, wrapper tag and
        ''' CssClass are the same as in the first row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As Telerik.Web.UI.LayoutRow
            Dim row As New Telerik.Web.UI.LayoutRow()
            row.ApplyStyleSheetSkin(Me)
            row.RowType = CType(2, Telerik.Web.UI.PageLayout.Enums.RowType)
            row.WrapperHtmlTag = CType(0, Telerik.Web.UI.PageLayout.TagName)
            row.CssClass = "contentRow"
            __BuildControl__control39(row.Columns)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = row
            traceData(1) = Nothing
            traceData(2) = 7208
            traceData(3) = 1659
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return row
        End Function

        ''' <summary>
        ''' City label HTML. Its for value "rtbCity" matches the ID assigned in
        ''' __BuildControlrtbCity.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbCity"" class=""Label_Default"">" & vbCrLf & "                                                            City</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9170
            traceData(3) = 233
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the city box, stores it in rtbCity, and gives it the same 100 percent width,
        ''' 50-character MaxLength and Input_Default class as the address boxes.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbCity() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbCity = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbCity"
            Dim boxWidth As New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            textBox.MaxLength = 50
            textBox.CssClass = "Input_Default"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 9403
            traceData(3) = 180
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        ''' <summary>
        ''' Whitespace literal that closes the city column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9583
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' The city column uses Span 4 instead of 6, so city, state and zip can share one row: 4 +
        ''' 4 + 4 = 12.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 4
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control49()
            Dim textBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            textBox = __BuildControlrtbCity()
            parser.AddParsedSubObject(textBox)
            trailing = __BuildControl__control50()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 9102
            traceData(3) = 558
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        ''' <summary>
        ''' State label HTML. Its for value is "rcbState", the ID of the combo box rather than a
        ''' text box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rcbState"" class=""Label_Default"">" & vbCrLf & "                                                            State</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 9782
            traceData(3) = 235
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the state drop-down and stores it in rcbState. No items are listed here; they
        ''' come from data binding against the control whose ID is "SqlDataSourceState". Each
        ''' record's Description becomes the visible text and its Code becomes the item value, so
        ''' the source's results must contain both of those fields.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrcbState() As Telerik.Web.UI.RadComboBox
            Dim comboBox As New Telerik.Web.UI.RadComboBox()
            rcbState = comboBox
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "rcbState"
            Dim boxWidth As New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            comboBox.Width = boxWidth
            ' DataSourceID is matched by ID string, so renaming the data source control requires
            ' changing this value as well.
            comboBox.DataSourceID = "SqlDataSourceState"
            comboBox.CssClass = "RadComboBox_Default"
            comboBox.DataTextField = "Description"
            comboBox.DataValueField = "Code"
            ' EmptyMessage is the text shown while no item is selected, so an untouched combo
            ' displays "Select One".
            comboBox.EmptyMessage = "Select One"
            ' With auto width enabled, the drop-down list can widen to fit long Description texts
            ' instead of being held to the box's 100 percent width.
            comboBox.DropDownAutoWidth = Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = comboBox
            traceData(1) = Nothing
            traceData(2) = 10017
            traceData(3) = 434
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return comboBox
        End Function

        ''' <summary>
        ''' Whitespace literal that closes the state column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 10451
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' State column, with the same Span 4 and SpanXs 12 as city and zip. Its middle child is a
        ''' RadComboBox, so the local variable holding it is typed as a RadComboBox.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 4
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control52()
            Dim comboBox As Telerik.Web.UI.RadComboBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            comboBox = __BuildControlrcbState()
            parser.AddParsedSubObject(comboBox)
            trailing = __BuildControl__control53()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 9714
            traceData(3) = 814
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        ''' <summary>
        ''' Zip label HTML. Its for value "rtbZip" matches the ID set in __BuildControlrtbZip.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbZip"" class=""Label_Default"">" & vbCrLf & "                                                            Zip</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 10650
            traceData(3) = 231
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the zip box and stores it in rtbZip. Unlike the other address fields, it uses a
        ''' shorter limit.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbZip() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbZip = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbZip"
            Dim boxWidth As New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            ' MaxLength 10 is enough for a form like "12345-6789", which is exactly 10 characters,
            ' while the other address boxes allow 50.
            textBox.MaxLength = 10
            textBox.CssClass = "Input_Default"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 10881
            traceData(3) = 179
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        ''' <summary>
        ''' Whitespace literal that closes the zip column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 11060
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Zip column, the third Span 4 column, which completes the 12 units of the city/state/zip
        ''' row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 4
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control55()
            Dim textBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            textBox = __BuildControlrtbZip()
            parser.AddParsedSubObject(textBox)
            trailing = __BuildControl__control56()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 10582
            traceData(3) = 555
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function

        ''' <summary>
        ''' Adds the columns in the order city, state, zip, which fills one row at normal widths (4
        ''' + 4 + 4 = 12). On extra-small screens SpanXs 12 turns them into three stacked full-width
        ''' rows in the same order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control47(ByVal columns As Telerik.Web.UI.PageLayout.LayoutColumnCollection)
            Dim cityColumn As Telerik.Web.UI.LayoutColumn = __BuildControl__control48()
            columns.Add(cityColumn)
            Dim stateColumn As Telerik.Web.UI.LayoutColumn = __BuildControl__control51()
            columns.Add(stateColumn)
            Dim zipColumn As Telerik.Web.UI.LayoutColumn = __BuildControl__control54()
            columns.Add(zipColumn)
        End Sub

        ''' <summary>
        ''' Third content row, holding city, state and zip. Its row settings match the other rows,
        ''' so the only difference is the column builder it calls.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As Telerik.Web.UI.LayoutRow
            Dim row As New Telerik.Web.UI.LayoutRow()
            row.ApplyStyleSheetSkin(Me)
            row.RowType = CType(2, Telerik.Web.UI.PageLayout.Enums.RowType)
            row.WrapperHtmlTag = CType(0, Telerik.Web.UI.PageLayout.TagName)
            row.CssClass = "contentRow"
            __BuildControl__control47(row.Columns)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = row
            traceData(1) = Nothing
            traceData(2) = 8913
            traceData(3) = 2350
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return row
        End Function

        ''' <summary>
        ''' Phone label HTML. It uses Label_Required and an asterisk, which matches the rfvPhone
        ''' validator and the Input_Required class on the phone box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        <label for=""rtbPhone"" class=""Label_Required"">" & vbCrLf & "                                                            Phone*</label>" & vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 12993
            traceData(3) = 237
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the required-field check for the phone box and stores it in rfvPhone.
        ''' ControlToValidate is the string "rtbPhone", which is looked up by ID when validation
        ''' runs, so it must stay equal to the ID set in __BuildControlrtbPhone. An empty entry
        ''' fails the check. Text "[Required]" is shown in place of the validator, and ErrorMessage
        ''' is the text a ValidationSummary would list.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrfvPhone() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim validator As New System.Web.UI.WebControls.RequiredFieldValidator()
            rfvPhone = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "rfvPhone"
            validator.ControlToValidate = "rtbPhone"
            validator.ErrorMessage = "Please enter phone number."
            validator.Text = "[Required]"
            ' Static display keeps the validator's space reserved even when the field is valid, so
            ' the layout does not shift when "[Required]" appears.
            validator.Display = System.Web.UI.WebControls.ValidatorDisplay.Static
            validator.CssClass = "Validation_Label"
            ' The style is set as a raw attribute through IAttributeAccessor, so it is rendered on
            ' the validator's element alongside the Validation_Label class.
            DirectCast(validator, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding-right: 40%")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = validator
            traceData(1) = Nothing
            traceData(2) = 13230
            traceData(3) = 369
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return validator
        End Function

        ''' <summary>
        ''' Whitespace literal placed between the validator and the phone box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 13599
            traceData(3) = 58
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the required phone box and stores it in rtbPhone. It uses Input_Required to
        ''' match its label.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbPhone() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbPhone = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbPhone"
            ' The phone box takes 60 percent and the extension box 20 percent, so together they
            ' use 80 percent of the column, leaving room for the whitespace between them.
            Dim boxWidth As New System.Web.UI.WebControls.Unit(60.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            ' MaxLength 21 sets the input length limit rendered for the phone number.
            textBox.MaxLength = 21
            textBox.CssClass = "Input_Required"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 13657
            traceData(3) = 181
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        ''' <summary>
        ''' Whitespace literal that separates the phone box from the extension box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 13838
            traceData(3) = 58
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Creates the extension box and stores it in rtbPhoneExtension. rfvPhone targets only
        ''' rtbPhone, so this box can be left empty, and it uses Input_Default like the other
        ''' optional fields.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrtbPhoneExtension() As Telerik.Web.UI.RadTextBox
            Dim textBox As New Telerik.Web.UI.RadTextBox()
            rtbPhoneExtension = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbPhoneExtension"
            Dim boxWidth As New System.Web.UI.WebControls.Unit(20.0R, System.Web.UI.WebControls.UnitType.Percentage)
            textBox.Width = boxWidth
            textBox.MaxLength = 10
            textBox.CssClass = "Input_Default"
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 13896
            traceData(3) = 250
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        ''' <summary>
        ''' Whitespace literal that closes the phone column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                                    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 14146
            traceData(3) = 54
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        ''' <summary>
        ''' Builds the phone column, which has seven children instead of three, added in this order:
        ''' label, validator, whitespace, phone box, whitespace, extension box, trailing whitespace.
        ''' The validator finds its target by ID rather than by position, so it can come before the
        ''' box it checks. Span 6 leaves room for another Span 6 column beside it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As Telerik.Web.UI.LayoutColumn
            Dim column As New Telerik.Web.UI.LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As System.Web.UI.LiteralControl = __BuildControl__control60()
            Dim validator As System.Web.UI.WebControls.RequiredFieldValidator
            Dim afterValidator As System.Web.UI.LiteralControl
            Dim phoneBox As Telerik.Web.UI.RadTextBox
            Dim afterPhone As System.Web.UI.LiteralControl
            Dim extensionBox As Telerik.Web.UI.RadTextBox
            Dim trailing As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = column
            parser.AddParsedSubObject(label)
            ' The validator is built and added right after the label, so its reserved static space
            ' renders between the label text and the phone box.
            validator = __BuildControlrfvPhone()
            parser.AddParsedSubObject(validator)
            afterValidator = __BuildControl__control61()
            parser.AddParsedSubObject(afterValidator)
            phoneBox = __BuildControlrtbPhone()
            parser.AddParsedSubObject(phoneBox)
            afterPhone = __BuildControl__control62()
            parser.AddParsedSubObject(afterPhone)
            ' The extension box is added after the phone box, so it renders to the right of the
            ' phone number within the same column.
            extensionBox = __BuildControlrtbPhoneExtension()
            parser.AddParsedSubObject(extensionBox)
            trailing = __BuildControl__control63()
            parser.AddParsedSubObject(trailing)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = column
            traceData(1) = Nothing
            traceData(2) = 12925
            traceData(3) = 1298
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return column
        End Function
    End Class
End Namespace
