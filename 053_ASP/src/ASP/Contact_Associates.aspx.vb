' Builds the controls of a contact search form, one control per function: HTML fragments for table
' rows and cells, text boxes, "Phonetic" check boxes beside the three name boxes, an
' associate-type drop-down, Apply and Clear buttons, and the SQL data source behind the drop-down.
' Each function stores its new control in the matching page field before configuring it, so page
' code reads input through those fields. The fragments only form a valid table when the controls
' are placed in the order shown, because each fragment closes the cell before it and opens the
' next. The drop-down finds its data source by ID string.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
    Partial Public Class renvarel_contactassociates_aspx
        Inherits Global.RENVAREL_ContactAssociates

        ''' <summary>
        ''' DebuggerNonUserCode makes the debugger step over this builder instead of into it; every
        ''' builder below carries the same attribute for the same reason.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            ' The fragment begins with </td></tr>, closing the cell of whatever control precedes
            ' it, then opens the First Name row and leaves a <td> open so the text box built next
            ' lands inside that cell.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        First Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            ' In every call in this class the last element is True for literals and False for
            ' server controls, and the numbers chain: 6802 + 373 = 7175, the first number of the
            ' next builder.
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 6802, 373, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbFirstName() As TextBox
            Dim textBox As New TextBox()
            ' The page field is assigned before any property is set, so the field and the returned
            ' control are the same instance and page code sees the user's typed value through
            ' txtbFirstName.
            txtbFirstName = textBox
            ' The skin is applied first so that the explicit ID, width, length and class set on
            ' the following lines override any values the skin supplies.
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbFirstName"
            ' The name boxes are 200 px, narrower than the 300 px used from Display Name down,
            ' which leaves room in the same cell for the &nbsp; and the Phonetic check box.
            textBox.Width = New Unit(200.0R, UnitType.Pixel)
            ' MaxLength becomes the maxlength attribute, which stops typing in the browser only; a
            ' posted value can still be longer than 30 characters, so code reading Text should not
            ' rely on the limit.
            textBox.MaxLength = 30
            textBox.CssClass = "ValroRixTextBox"
            ' 7175 + 112 = 7287, which is the start of the &nbsp; literal that follows.
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 7175, 112, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            ' The &nbsp; keeps a visible gap between the First Name box and its check box inside
            ' one cell; the rest of the string is indentation whitespace.
            Dim control As New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 7287, 48, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbFirstNameSoundex() As CheckBox
            Dim checkBox As New CheckBox()
            ' Stored in its field so search code can read Checked to choose phonetic matching for
            ' the first name.
            chkbFirstNameSoundex = checkBox
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "chkbFirstNameSoundex"
            ' Text renders as the check box's label; all three name check boxes use the same
            ' "Phonetic" caption.
            checkBox.Text = "Phonetic"
            checkBox.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {checkBox, Nothing, 7335, 149, False})
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            ' This is the only row fragment with width attributes, 10% on the label cell and 30%
            ' on the input cell; since cells in a table column share a width, they size the label
            ' and input columns for every row.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" width=""10%"" align=""right"" nowrap=""nowrap"">" & vbCrLf & "                                        Last Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td width=""30%"">" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 7484, 412, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbLastName() As TextBox
            Dim textBox As New TextBox()
            ' Assigned before configuration, like every builder here, so the field and returned
            ' control match.
            txtbLastName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbLastName"
            textBox.Width = New Unit(200.0R, UnitType.Pixel)
            ' Same 30 character browser-side cap as the first name box.
            textBox.MaxLength = 30
            textBox.CssClass = "ValroRixTextBox"
            ' 7896 + 111 = 8007, which is where the following &nbsp; literal's numbers start.
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 7896, 111, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            ' Same separator as the First Name row, keeping the Last Name box and its check box
            ' apart.
            Dim control As New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 8007, 48, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbLastNameSoundex() As CheckBox
            Dim checkBox As New CheckBox()
            ' Read by search code as the phonetic switch for the last name, separate from the
            ' first-name switch.
            chkbLastNameSoundex = checkBox
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "chkbLastNameSoundex"
            checkBox.Text = "Phonetic"
            checkBox.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {checkBox, Nothing, 8055, 148, False})
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            ' The input cell is marked nowrap so the company box and its Phonetic check box stay
            ' on one line even when the window is narrow.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Company Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td nowrap=""nowrap"">" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 8203, 391, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbCompanyName() As TextBox
            Dim textBox As New TextBox()
            txtbCompanyName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbCompanyName"
            textBox.Width = New Unit(200.0R, UnitType.Pixel)
            ' Company names allow 100 characters in the browser, against 30 for the person name
            ' boxes.
            textBox.MaxLength = 100
            textBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 8594, 115, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim control As New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 8709, 48, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbCompanyNameSoundex() As CheckBox
            Dim checkBox As New CheckBox()
            chkbCompanyNameSoundex = checkBox
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "chkbCompanyNameSoundex"
            ' CssClass and Text are set in the reverse order of the other check boxes; the two
            ' assignments are independent, so the result is the same.
            checkBox.CssClass = "ValroRixText"
            checkBox.Text = "Phonetic"
            Me.__PageInspector_SetTraceData(New Object() {checkBox, Nothing, 8757, 151, False})
            Return checkBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            ' Opens the Display Name row; from here down each row holds one control and no check
            ' box, so the next literal follows the text box directly.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Display Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 8908, 391, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtDisplayName() As TextBox
            Dim textBox As New TextBox()
            TxtDisplayName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtDisplayName"
            textBox.CssClass = "ValroRixTextBox"
            textBox.MaxLength = 100
            ' Width 300 px, matching every wider input below it so the column edges line up.
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 9299, 159, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            ' The # and apostrophe in the "Phone#'s" label are plain characters in HTML text
            ' content and need no escaping.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Phone#'s" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 9458, 371, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtAllPhoneNumber() As TextBox
            Dim textBox As New TextBox()
            TxtAllPhoneNumber = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtAllPhoneNumber"
            textBox.CssClass = "ValroRixTextBox"
            ' A single box holds the phone search text, capped at 50 characters in the browser.
            textBox.MaxLength = 50
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 9829, 161, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Associate Type" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 9990, 377, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddAssociateType() As DropDownList
            Dim dropDown As New DropDownList()
            ' Stored so page code can read SelectedValue; the blank first entry from the query
            ' yields an empty value when no type is chosen.
            ddAssociateType = dropDown
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.ID = "ddAssociateType"
            dropDown.Width = New Unit(300.0R, UnitType.Pixel)
            dropDown.CssClass = "ValroRixTextBox"
            ' The ID string is resolved when the list binds and must equal "SqlContactType", set
            ' in __BuildControlSqlContactType; renaming either one alone makes the lookup fail
            ' when the list binds.
            dropDown.DataSourceID = "SqlContactType"
            ' The displayed text is the combined column from the query, for example Code "A" and
            ' Description "Agent" show as "A - Agent", while the value posted back is just "A".
            dropDown.DataTextField = "Description"
            dropDown.DataValueField = "Code"
            Me.__PageInspector_SetTraceData(New Object() {dropDown, Nothing, 10367, 278, False})
            Return dropDown
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            ' Closes the Associate Type row and opens the Email Address row with a nowrap label so
            ' the label text never breaks across two lines.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Email Address" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 10645, 392, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbEmailAddress() As TextBox
            Dim textBox As New TextBox()
            txtbEmailAddress = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbEmailAddress"
            textBox.CssClass = "ValroRixTextBox"
            ' Email is capped at 100 characters in the browser only.
            textBox.MaxLength = 100
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 11037, 161, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            ' The label reads "Address Line" and only one address box follows, bound to the field
            ' named for line one.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Address Line" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 11198, 375, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbAddressLine1() As TextBox
            Dim textBox As New TextBox()
            txtbAddressLine1 = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbAddressLine1"
            textBox.CssClass = "ValroRixTextBox"
            ' Address text is limited to 50 characters in the browser.
            textBox.MaxLength = 50
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 11573, 160, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            ' Opens the State row; like the other nowrap labels, the label cell keeps its text on
            ' one line.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        State" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 11733, 384, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtState() As TextBox
            Dim textBox As New TextBox()
            TxtState = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtState"
            textBox.CssClass = "ValroRixTextBox"
            ' State allows 100 characters while Zip below allows 50.
            textBox.MaxLength = 100
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 12117, 153, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            ' Opens the Zip row with a right-aligned label matching the other rows.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Zip" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 12270, 366, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtZip() As TextBox
            Dim textBox As New TextBox()
            TxtZip = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtZip"
            textBox.CssClass = "ValroRixTextBox"
            ' Zip is a free text box, so any characters up to 50 are accepted; nothing here
            ' restricts it to digits.
            textBox.MaxLength = 50
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 12636, 105, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            ' Opens the Remarks row after closing the Zip cell.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Remarks" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 12741, 386, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtRemarks() As TextBox
            Dim textBox As New TextBox()
            TxtRemarks = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtRemarks"
            textBox.CssClass = "ValroRixTextBox"
            ' Remarks are limited to 100 characters in the browser, the same as Notes below.
            textBox.MaxLength = 100
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 13127, 155, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            ' Opens the Notes row, the last input row of the form.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Notes" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 13282, 368, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtNotes() As TextBox
            Dim textBox As New TextBox()
            TxtNotes = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "TxtNotes"
            textBox.CssClass = "ValroRixTextBox"
            ' Notes share the 100 character cap and 300 px width with Remarks.
            textBox.MaxLength = 100
            textBox.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 13650, 153, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As LiteralControl
            ' After closing the Notes row it adds an empty row as vertical spacing, then opens a
            ' right-aligned cell in the label column so the Apply button sits under the labels.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"">" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 13803, 380, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchBasic() As Button
            Dim button As New Button()
            ' Stored so page code can attach its click handling to this instance.
            cmdSearchBasic = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "cmdSearchBasic"
            button.CssClass = "ValroRixText"
            ' A Button renders as a submit input by default, so clicking Apply posts back the
            ' whole form, including every text box, check box and the drop-down above.
            button.Text = "Apply"
            button.ToolTip = "Apply Standard Search Filter"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 14183, 167, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            ' Closes the Apply cell and opens the next cell of the same row, putting the Clear
            ' button in the input column beside Apply.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 14350, 127, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdResetBasic() As Button
            Dim button As New Button()
            ' Stored in its field like Apply; it also posts back the whole form when clicked.
            cmdResetBasic = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "cmdResetBasic"
            button.CssClass = "ValroRixText"
            button.Text = "Clear Search Options"
            ' The tooltip is the button's title text, shown on hover.
            button.ToolTip = "Reset Standard Search Parameters"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 14477, 185, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            ' Closes the button row and the whole search table; the trailing indentation precedes
            ' the data source, which renders no markup of its own.
            Dim control As New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 14662, 150, True})
            Return control
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlContactType() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            ' Stored in its field so page code can reach the data source; the drop-down itself
            ' finds it through the ID set on the next line.
            SqlContactType = dataSource
            dataSource.ID = "SqlContactType"
            ' The first SELECT adds one row with empty Code and Description, and ORDER BY Code
            ' puts that empty code ahead of any non-empty code, giving the list a blank first
            ' entry meaning no type chosen. UNION also drops duplicate rows.
            dataSource.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Code + ' - ' + Description as Description FROM Lookup_ContactTypes ORDER By Code"
            ' 14812 + 257 = 15069, the first number of the final whitespace literal below.
            Me.__PageInspector_SetTraceData(New Object() {dataSource, Nothing, 14812, 257, False})
            Return dataSource
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As LiteralControl
            ' The last fragment is only a line break and indentation; it closes no tag, so the
            ' table is already complete before it.
            Dim control As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 15069, 26, True})
            Return control
        End Function

    End Class
End Namespace
