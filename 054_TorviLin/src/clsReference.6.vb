' Mirrors the form's field controls into a clsSW object, hands that object to one handler on
' objParent chosen by a numeric event code, and then pushes every field the handler marked as
' changed back onto its control and into arrFieldProp. arrFieldProp is the shared state: each row
' describes one field, column 1 holds its type code, column 44 the control and column 45 an
' optional companion control, and each control's Tag holds its row number. The snapshot is
' complete before any handler runs. The write-back relies on each field's Index still naming the
' row it was read from, and on that row's type code being unchanged.
Imports VALROTIA_Controls
Imports VALROTIA_Lookup

Partial Public Class clsReference

    ''' <summary>
    ''' Returns True unless the handler decides otherwise; only codes 12, 6 and 7 hand the result to
    ''' a handler or take it from one. strColumnName names the field or button the event concerns,
    ''' v_blnSpinUp is used only by code 10, v_intPreviousTab only feeds tab-strip fields, r_arrdata
    ''' only code 15 and r_blnLock only code 16. An unlisted code runs no handler, and because every
    ''' field starts with Changed False, the write-back loop then changes nothing.
    ''' </summary>
    Private Function ValidCol(ByVal strColumnName As String, ByVal intValidType As Integer, Optional ByVal v_blnSpinUp As Boolean = False, Optional ByVal v_intPreviousTab As Integer = 0, Optional ByRef r_arrdata As Object = Nothing, Optional ByRef r_blnLock As Boolean = False) As Boolean

        'intValidType is 6 for LostFocus&Validate,7 for Validate
        'intValidType is 10 for SpinnerMouseClick
        'intValidType is 3 then do recalc but use before and after functionality

        Dim mintTable As Integer
        Dim objItmResult As ListViewItem = Nothing
        Dim colItem As ListViewItem = Nothing
        Dim objRow As DataGridViewRow = Nothing
        Dim i As Integer
        Dim intSpinVal As Integer
        Dim objField As SWField
        Dim objActiveControl As Control
        Dim objBoolean As clsBoolean
        Dim objCaption As clsCaption
        Dim objTempDefinitions As Object
        Dim blnCBChanged As Boolean
        Dim arrFailed() As Object
        Dim blnValidateOptional As Boolean
        Dim blnValidateCalledAutomatically As Boolean
        Dim oTabs As TabControl
        Dim oTab As TabPage 'Object
        Dim oCheckbox As System.Windows.Forms.CheckBox 'Object
        Dim oTextbox As clsTextBox 'Object
        Dim oPictureBox As PictureBox
        Dim oMemo As ctlMemo 'Object
        Dim oRadioButtons As RadioButton 'Object
        Dim oDateControl As ctlDateBox 'Object
        Dim oControl As Control 'Object
        Dim oLabelControl As Label 'Object
        Dim oNumerical As ctlDoubleBox 'Object
        Dim ctrToolBox As ToolStripItem 'Object
        Dim oButton As Button
        Dim oLkp As ctlLookup
        Dim strKey As String
        Dim blnRet As Boolean
        Dim sm As clsSW
        Dim intHeight As Integer
        Dim arrDefinitions As Object
        Dim arrTemp As Object
        Dim intTempCnt As Integer
        Dim intTemp As Integer
        Dim intDefinitionsToCnt As Integer
        Dim intDefinitionsTo As Integer
        Dim lngTemp As Integer
        Dim ChangedKey As Boolean
        Dim strSave As String


        ' The clsSW object carries the form's activity, view-only flag and letter setting
        ' alongside the field list, so handlers get them without reaching back into the form;
        ' RefreshGrid starts False on every call.
        sm = New clsSW
        sm.RefreshGrid = False
        sm.UseLetters = UseLetters
        sm.Activity = strActivity
        sm.ViewOnly = bolViewOnly

        ' Default result; it stays True for every event code that neither passes ValidCol to a
        ' handler nor assigns it.
        ValidCol = True

        'Build array with all visible fields and their properties to pass to Control
        'Layer for processing depending on form layout design
        For i = 0 To UBound(arrFieldProp)
            ' Only rows with a control in column 44 and N in column 16 are mirrored; any other row
            ' never reaches clsSW and no handler can change it through this call. Each branch
            ' reads the row's properties through the control's Tag, not through i, so Tag must
            ' hold the row the control is stored in. Index records i so the write-back can find
            ' the row again.
            If Not IsNothing(arrFieldProp(i, 44)) AndAlso arrFieldProp(i, 16) = "N" Then
                ' Column 1 is the field type code; it decides how column 44 is cast and which of
                ' its properties are copied. A code not listed here adds no field.
                Select Case arrFieldProp(i, 1)
                    Case "F" 'AX-1011
                        ' A type F control's Text is carried as the Label, not the Value. Enabled
                        ' is taken straight from column 30, without the column 15 and activity
                        ' checks that the editable types apply.
                        objActiveControl = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        ' Tag is used as the row number for every arrFieldProp read below, so
                        ' these values come from the row the control points at.
                        objField.Name = arrFieldProp(objActiveControl.Tag, 0) 'AX-104
                        objField.Label = objActiveControl.Text
                        objField.FieldType = arrFieldProp(objActiveControl.Tag, 1)
                        objField.Enabled = arrFieldProp(objActiveControl.Tag, 30)
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = objActiveControl.BackColor
                        objField.BackColor = objActiveControl.BackColor
                        objField.SetFocus = False
                        ' Visible is True when the control is showing or when column 18 holds Y. A
                        ' control inside a hidden container therefore still counts as visible if
                        ' its row says Y. The write-back sets column 18 from this same flag, which
                        ' keeps the control and the row in step.
                        objField.Visible = objActiveControl.Visible Or arrFieldProp(objActiveControl.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(objActiveControl.Tag, 38)
                        objField.Container_Tab = arrFieldProp(objActiveControl.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = objActiveControl.Top
                        objField.Left = objActiveControl.Left
                        objField.Width = objActiveControl.Width
                        objField.Height = objActiveControl.Height
                        objField.Font = objActiveControl.Font

                        ' Fields is keyed by the column 0 field name, so handlers can address a
                        ' field by the same name the form uses for that row.
                        sm.Fields.Add(objField, objField.Name)
                    Case "T"
                        'Below is a tabstrip
                        oTabs = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oTabs.Tag, 0)
                        ' Value holds the selected TabPage object itself, not its position. The
                        ' write-back reselects it only if the handler leaves a TabPage in Value.
                        objField.Value = oTabs.SelectedTab
                        objField.FieldType = arrFieldProp(oTabs.Tag, 1)
                        objField.PreviousTab = v_intPreviousTab + 1 'as destination Tab ahead by 1
                        objField.Enabled = oTabs.Enabled
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oTabs.BackColor
                        objField.BackColor = oTabs.BackColor
                        objField.SetFocus = False
                        ' One TabEnabled entry is added per page, in page order, taken from the
                        ' page's CanSelect.
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                            oTab = oTabs.TabPages(lngTemp)
                            objBoolean = New clsBoolean
                            objBoolean.Value = oTab.CanSelect
                            'CanSelect is boolean has bolTabEnabled ?
                            objField.TabEnabled.Add(objBoolean)
                        Next
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                            oTab = oTabs.TabPages(lngTemp)
                            objBoolean = New clsBoolean
                            objField.TabVisible.Add(objBoolean)
                        Next
                        ' Captions are copied as plain strings in page order. With three pages
                        ' they land at TabCaption(1) to TabCaption(3), and the write-back assigns
                        ' TabCaption(n + 1) to page n, so a handler must keep exactly one caption
                        ' per page in the same order.
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                            objCaption = New clsCaption
                            objCaption.Value = oTabs.TabPages(lngTemp).Text
                            'Caption is string has strTabCaption
                            objField.TabCaption.Add(objCaption)
                        Next
                        objField.Visible = oTabs.Visible Or arrFieldProp(oTabs.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oTabs.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oTabs.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Font = oTabs.Font
                        ' Tabs records the page count, which is the length of each per-page
                        ' collection built above.
                        objField.Tabs = oTabs.TabPages.Count
                        objField.Top = oTabs.Top
                        objField.Left = oTabs.Left
                        objField.Width = oTabs.Width
                        objField.Height = oTabs.Height
                        sm.Fields.Add(objField, objField.Name)
                    Case "C"
                        ' Column 9 = Y marks a type C field as a ctlLookup; otherwise the same
                        ' code means a clsTextBox. The write-back tests column 9 again, so it must
                        ' not change between capture and write-back.
                        If arrFieldProp(i, 9) = "Y" Then
                            oLkp = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(oLkp.Tag, 0)
                            objField.Value = oLkp.Value(False)
                            objField.FieldType = arrFieldProp(oLkp.Tag, 1)
                            ' Shared Enabled rule for the editable types: column 15 must be Y,
                            ' column 30 must be True, and a row with A in column 4 is enabled only
                            ' during ADD. For example, column 15 Y, column 30 True and column 4 A
                            ' give False while the activity is EDIT and True while it is ADD. A
                            ' row with any other column 4 value depends only on columns 15 and 30.
                            objField.Enabled = (arrFieldProp(oLkp.Tag, 15) = "Y" And arrFieldProp(oLkp.Tag, 30)) And _
                                                (arrFieldProp(oLkp.Tag, 4) <> "A" Or strActivity = "ADD")
                            objField.Changed = False
                            objField.ForeColor = oLkp.ForeColor
                            objField.ColColor = oLkp.BackColor
                            objField.BackColor = oLkp.BackColor
                            objField.SetFocus = False
                            objField.Visible = oLkp.Visible Or arrFieldProp(oLkp.Tag, 18) = "Y"
                            'Though still need passing back in to SWField.Lookup where built
                            'from arrDefinitions
                            If Not IsNothing(arrFieldProp(i, 45)) Then
                                ' The caption comes from the companion control in column 45 when
                                ' there is one; otherwise Label stays unset.
                                objField.Label = arrFieldProp(i, 45).Text
                            End If
                            objField.Container_Col_ID = arrFieldProp(oLkp.Tag, 38)
                            objField.Container_Tab = arrFieldProp(oLkp.Tag, 39)
                            objField.ContainerChanged = False
                            objField.Font = oLkp.Font
                            objField.Top = oLkp.Top
                            objField.Left = oLkp.Left
                            objField.Width = oLkp.Width
                            objField.Height = oLkp.Height
                            'SW bug fix 22 - not setting lookup arrDefinitions [7]
                            'Only value changes need to be passed back
                            intTemp = UBound(oLkp.arrDefinitions)
                            ReDim arrTemp(intTemp, 2)

                            For intTempCnt = 0 To intTemp
                                arrTemp(intTempCnt, 0) = oLkp.arrDefinitions(intTempCnt, 0)
                                arrTemp(intTempCnt, 2) = oLkp.arrDefinitions(intTempCnt, 3)
                                arrTemp(intTempCnt, 1) = Nothing
                            Next
                            objField.Lookup = arrTemp
                            ' DefWhereClause is copied so the write-back can compare it and
                            ' refresh the lookup only when a handler changed it.
                            objField.DefWhereClause = oLkp.DefWhereClause
                            ' ComboData starts as Nothing; the write-back loads new combo data
                            ' only if a handler puts an array here.
                            objField.ComboData = Nothing
                            sm.Fields.Add(objField, objField.Name)
                        Else
                            ' Non-lookup type C fields are clsTextBox controls. Their text,
                            ' password character and caret position are captured, and Value2Insert
                            ' starts empty, so no text is inserted unless a handler supplies some.
                            oTextbox = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(oTextbox.Tag, 0)
                            objField.Value = oTextbox.Text
                            objField.FieldType = arrFieldProp(oTextbox.Tag, 1)
                            objField.Enabled = (arrFieldProp(oTextbox.Tag, 15) = "Y" And arrFieldProp(oTextbox.Tag, 30)) And
                                                (arrFieldProp(oTextbox.Tag, 4) <> "A" Or strActivity = "ADD")
                            objField.Lookup = Nothing
                            objField.Changed = False
                            objField.ColColor = oTextbox.BackColor
                            objField.BackColor = oTextbox.BackColor
                            objField.ForeColor = oTextbox.ForeColor
                            objField.PasswordChar = oTextbox.PasswordChar
                            objField.SetFocus = False
                            objField.Visible = oTextbox.Visible Or arrFieldProp(oTextbox.Tag, 18) = "Y"
                            If Not IsNothing(arrFieldProp(i, 45)) Then
                                objField.Label = arrFieldProp(i, 45).Text
                            End If
                            objField.CursorPosition = oTextbox.SelStart
                            objField.Value2Insert = ""
                            objField.Container_Col_ID = arrFieldProp(oTextbox.Tag, 38)
                            objField.Container_Tab = arrFieldProp(oTextbox.Tag, 39)
                            objField.ContainerChanged = False
                            objField.Top = oTextbox.Top
                            objField.Left = oTextbox.Left
                            objField.Width = oTextbox.Width
                            objField.Height = oTextbox.Height
                            objField.Font = oTextbox.Font
                            sm.Fields.Add(objField, objField.Name)
                        End If
                    Case "D"
                        oDateControl = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oDateControl.Tag, 0)
                        ' The date control's Value is copied as is; the write-back converts it
                        ' back with CDate.
                        objField.Value = oDateControl.Value
                        objField.FieldType = arrFieldProp(oDateControl.Tag, 1)
                        objField.Enabled = (arrFieldProp(oDateControl.Tag, 15) = "Y" And arrFieldProp(oDateControl.Tag, 30)) And
                                            (arrFieldProp(oDateControl.Tag, 4) <> "A" Or strActivity = "ADD")
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oDateControl.BackColor
                        objField.BackColor = oDateControl.BackColor
                        objField.ForeColor = oDateControl.ForeColor
                        objField.SetFocus = False
                        objField.Visible = oDateControl.Visible Or arrFieldProp(oDateControl.Tag, 18) = "Y"
                        If Not IsNothing(arrFieldProp(i, 45)) Then
                            objField.Label = arrFieldProp(i, 45).Text
                        End If
                        objField.Container_Col_ID = arrFieldProp(oDateControl.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oDateControl.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oDateControl.Top
                        objField.Left = oDateControl.Left
                        objField.Width = oDateControl.Width
                        objField.Height = oDateControl.Height
                        objField.Font = oDateControl.Font
                        sm.Fields.Add(objField, objField.Name)
                    ' Types N, S and A share one path. With column 9 = Y they are lookups and are
                    ' handled exactly like lookup type C fields; otherwise they are ctlDoubleBox
                    ' numeric controls.
                    Case "N", "S", "A"
                        If arrFieldProp(i, 9) = "Y" Then
                            oLkp = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(oLkp.Tag, 0)
                            objField.Value = oLkp.Value(False)
                            objField.FieldType = arrFieldProp(oLkp.Tag, 1)
                            objField.Enabled = (arrFieldProp(oLkp.Tag, 15) = "Y" And arrFieldProp(oLkp.Tag, 30)) And
                                                (arrFieldProp(oLkp.Tag, 4) <> "A" Or strActivity = "ADD")
                            objField.Changed = False
                            objField.ForeColor = oLkp.ForeColor
                            objField.ColColor = oLkp.BackColor
                            objField.BackColor = oLkp.BackColor
                            objField.SetFocus = False
                            objField.Visible = oLkp.Visible Or arrFieldProp(oLkp.Tag, 18) = "Y"
                            'Though still need passing back in to SWField.Lookup where built
                            'from arrDefinitions
                            If Not IsNothing(arrFieldProp(i, 45)) Then
                                objField.Label = arrFieldProp(i, 45).Text
                            End If
                            objField.Container_Col_ID = arrFieldProp(oLkp.Tag, 38)
                            objField.Container_Tab = arrFieldProp(oLkp.Tag, 39)
                            objField.ContainerChanged = False
                            objField.Font = oLkp.Font
                            objField.Top = oLkp.Top
                            objField.Left = oLkp.Left
                            objField.Width = oLkp.Width
                            objField.Height = oLkp.Height
                            'SW bug fix 22 - not setting lookup arrDefinitions [7]
                            'Only value changes need to be passed back
                            intTemp = UBound(oLkp.arrDefinitions)
                            ReDim arrTemp(intTemp, 2)

                            For intTempCnt = 0 To intTemp
                                arrTemp(intTempCnt, 0) = oLkp.arrDefinitions(intTempCnt, 0)
                                arrTemp(intTempCnt, 2) = oLkp.arrDefinitions(intTempCnt, 3)
                                arrTemp(intTempCnt, 1) = Nothing
                            Next
                            objField.Lookup = arrTemp
                            objField.DefWhereClause = oLkp.DefWhereClause
                            objField.ComboData = Nothing
                            sm.Fields.Add(objField, objField.Name)
                        Else
                            oNumerical = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(oNumerical.Tag, 0)
                            ' The numeric Value is copied unchanged; on write-back it goes through
                            ' CDbl.
                            objField.Value = oNumerical.Value
                            objField.FieldType = arrFieldProp(oNumerical.Tag, 1)
                            objField.Enabled = (arrFieldProp(oNumerical.Tag, 15) = "Y" And arrFieldProp(oNumerical.Tag, 30)) And
                                                (arrFieldProp(oNumerical.Tag, 4) <> "A" Or strActivity = "ADD")
                            objField.Lookup = Nothing
                            objField.Changed = False
                            objField.ColColor = oNumerical.BackColor
                            objField.BackColor = oNumerical.BackColor
                            objField.ForeColor = oNumerical.ForeColor
                            objField.SetFocus = False
                            objField.Visible = oNumerical.Visible Or arrFieldProp(oNumerical.Tag, 18) = "Y"
                            If Not IsNothing(arrFieldProp(i, 45)) Then
                                objField.Label = arrFieldProp(i, 45).Text
                            End If
                            objField.Container_Col_ID = arrFieldProp(oNumerical.Tag, 38)
                            objField.Container_Tab = arrFieldProp(oNumerical.Tag, 39)
                            objField.ContainerChanged = False
                            objField.Top = oNumerical.Top
                            objField.Left = oNumerical.Left
                            objField.Width = oNumerical.Width
                            objField.Height = oNumerical.Height
                            objField.Font = oNumerical.Font
                            sm.Fields.Add(objField, objField.Name)
                        End If
                    Case "B"
                        oCheckbox = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oCheckbox.Tag, 0)

                        ' Column 28 = Y keeps the check box value as a Boolean; otherwise it
                        ' becomes the string Y or N. A ticked box gives True when column 28 is Y
                        ' and "Y" when it is not. The write-back reverses the same choice, so a
                        ' handler must return the value in the same form it received.
                        If arrFieldProp(oCheckbox.Tag, 28) = "Y" Then 'AX-1011
                            objField.Value = oCheckbox.Checked
                        Else
                            objField.Value = IIf(oCheckbox.Checked, "Y", "N")
                        End If

                        objField.FieldType = arrFieldProp(oCheckbox.Tag, 1)
                        objField.Enabled = (arrFieldProp(oCheckbox.Tag, 15) = "Y" And arrFieldProp(oCheckbox.Tag, 30)) And
                                            (arrFieldProp(oCheckbox.Tag, 4) <> "A" Or strActivity = "ADD")
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oCheckbox.BackColor
                        objField.BackColor = oCheckbox.BackColor
                        objField.ForeColor = oCheckbox.ForeColor
                        objField.SetFocus = False
                        objField.Visible = oCheckbox.Visible Or arrFieldProp(oCheckbox.Tag, 18) = "Y"
                        ' The check box caption travels in Label and is written back to Text.
                        objField.Label = oCheckbox.Text
                        objField.Container_Col_ID = arrFieldProp(oCheckbox.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oCheckbox.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oCheckbox.Top
                        objField.Left = oCheckbox.Left
                        objField.Width = oCheckbox.Width
                        objField.Height = oCheckbox.Height
                        objField.Font = oCheckbox.Font
                        sm.Fields.Add(objField, objField.Name)
                    Case "M"
                        oMemo = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oMemo.Tag, 0)
                        ' Memo fields carry their text and caret position like text boxes, with
                        ' Value2Insert empty until a handler fills it.
                        objField.Value = oMemo.Text
                        objField.FieldType = arrFieldProp(oMemo.Tag, 1)
                        objField.Enabled = (arrFieldProp(oMemo.Tag, 15) = "Y" And arrFieldProp(oMemo.Tag, 30)) And
                                            (arrFieldProp(oMemo.Tag, 4) <> "A" Or strActivity = "ADD")
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oMemo.BackColor
                        objField.BackColor = oMemo.BackColor
                        objField.SetFocus = False
                        objField.Visible = oMemo.Visible Or arrFieldProp(oMemo.Tag, 18) = "Y"
                        If Not IsNothing(arrFieldProp(i, 45)) Then
                            objField.Label = arrFieldProp(i, 45).Text
                        End If
                        objField.CursorPosition = oMemo.SelStart
                        objField.Value2Insert = ""
                        objField.Container_Col_ID = arrFieldProp(oMemo.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oMemo.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oMemo.Top
                        objField.Left = oMemo.Left
                        objField.Width = oMemo.Width
                        objField.Height = oMemo.Height
                        objField.Font = oMemo.Font
                        sm.Fields.Add(objField, objField.Name)
                    Case "P"
                        ' Picture fields carry no Value, colours or font. Only the enabled state,
                        ' visibility, container columns and layout are captured.
                        oPictureBox = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oPictureBox.Tag, 0)
                        objField.Enabled = (arrFieldProp(oPictureBox.Tag, 15) = "Y" And arrFieldProp(oPictureBox.Tag, 30)) And
                            (arrFieldProp(oPictureBox.Tag, 4) <> "A" Or strActivity = "ADD")
                        objField.FieldType = arrFieldProp(oPictureBox.Tag, 1)
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.SetFocus = False
                        objField.Visible = oPictureBox.Visible Or arrFieldProp(oPictureBox.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oPictureBox.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oPictureBox.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oPictureBox.Top
                        objField.Left = oPictureBox.Left
                        objField.Width = oPictureBox.Width
                        objField.Height = oPictureBox.Height
                        sm.Fields.Add(objField, objField.Name)
                    Case "L"
                        oLabelControl = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oLabelControl.Tag, 0)
                        objField.Value = oLabelControl.Text
                        objField.FieldType = arrFieldProp(oLabelControl.Tag, 1)
                        ' Label fields are always reported as disabled whatever arrFieldProp says,
                        ' and their write-back never sets an enabled state.
                        objField.Enabled = False
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oLabelControl.BackColor
                        objField.BackColor = oLabelControl.BackColor
                        objField.ForeColor = oLabelControl.ForeColor
                        objField.SetFocus = False
                        objField.Visible = oLabelControl.Visible Or arrFieldProp(oLabelControl.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oLabelControl.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oLabelControl.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oLabelControl.Top
                        objField.Left = oLabelControl.Left
                        objField.Width = oLabelControl.Width
                        objField.Height = oLabelControl.Height
                        objField.Font = oLabelControl.Font
                        sm.Fields.Add(objField, objField.Name)
                    Case "U"
                        ' When Utility.NC of column 43 gives 0, column 44 is a Button. Any other
                        ' result means it is a ToolStripItem, which gets no colours, font, layout
                        ' or container values.
                        If Utility.NC(arrFieldProp(i, 43)) = 0 Then
                            oButton = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(oButton.Tag, 0)
                            objField.Value = oButton.Text
                            objField.Enabled = (arrFieldProp(oButton.Tag, 15) = "Y" And arrFieldProp(oButton.Tag, 30))
                            objField.FieldType = arrFieldProp(oButton.Tag, 1)
                            objField.Lookup = Nothing
                            objField.Changed = False
                            objField.ColColor = oButton.BackColor
                            objField.BackColor = oButton.BackColor
                            objField.SetFocus = False
                            objField.Visible = oButton.Visible Or arrFieldProp(oButton.Tag, 18) = "Y"
                            objField.Container_Col_ID = arrFieldProp(oButton.Tag, 38)
                            objField.Container_Tab = arrFieldProp(oButton.Tag, 39)
                            objField.ContainerChanged = False
                            objField.Top = oButton.Top
                            objField.Left = oButton.Left
                            objField.Width = oButton.Width
                            objField.Height = oButton.Height
                            objField.Font = oButton.Font
                            sm.Fields.Add(objField, objField.Name)
                        Else
                            ctrToolBox = arrFieldProp(i, 44)
                            objField = New SWField
                            objField.Index = i
                            objField.Name = arrFieldProp(ctrToolBox.Tag, 0)
                            objField.Value = ctrToolBox.Text
                            objField.Enabled = (arrFieldProp(ctrToolBox.Tag, 15) = "Y" And arrFieldProp(ctrToolBox.Tag, 30))
                            objField.FieldType = arrFieldProp(ctrToolBox.Tag, 1)
                            objField.Lookup = Nothing
                            objField.Changed = False
                            objField.SetFocus = False
                            objField.Visible = ctrToolBox.Visible Or arrFieldProp(ctrToolBox.Tag, 18) = "Y"
                            sm.Fields.Add(objField, objField.Name)
                        End If
                    Case "O"
                        oRadioButtons = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oRadioButtons.Tag, 0)
                        ' Type O radio buttons and type H check boxes report Checked as a Boolean.
                        ' They use the shorter Enabled rule, column 15 = Y and column 30, with no
                        ' activity check.
                        objField.Value = oRadioButtons.Checked
                        objField.Enabled = (arrFieldProp(oRadioButtons.Tag, 15) = "Y" And arrFieldProp(oRadioButtons.Tag, 30))
                        objField.FieldType = arrFieldProp(oRadioButtons.Tag, 1)
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oRadioButtons.BackColor
                        objField.BackColor = oRadioButtons.BackColor
                        objField.SetFocus = False
                        objField.Visible = oRadioButtons.Visible Or arrFieldProp(oRadioButtons.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oRadioButtons.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oRadioButtons.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oRadioButtons.Top
                        objField.Left = oRadioButtons.Left
                        objField.Width = oRadioButtons.Width
                        objField.Height = oRadioButtons.Height
                        objField.Font = oRadioButtons.Font
                        sm.Fields.Add(objField, objField.Name)
                    Case "H"
                        'Fix Checkbox and ControlArray oh dear
                        'This is a checkbox control array so define as some description
                        oCheckbox = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oCheckbox.Tag, 0)
                        ' Unlike type B, type H always passes Checked as a Boolean and has no
                        ' column 28 switch.
                        objField.Value = oCheckbox.Checked
                        objField.Enabled = (arrFieldProp(oCheckbox.Tag, 15) = "Y" And arrFieldProp(oCheckbox.Tag, 30))
                        objField.FieldType = arrFieldProp(oCheckbox.Tag, 1)
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oCheckbox.BackColor
                        objField.BackColor = oCheckbox.BackColor
                        objField.SetFocus = False
                        objField.Visible = oCheckbox.Visible Or arrFieldProp(oCheckbox.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oCheckbox.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oCheckbox.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oCheckbox.Top
                        objField.Left = oCheckbox.Left
                        objField.Width = oCheckbox.Width
                        objField.Height = oCheckbox.Height
                        objField.Font = oCheckbox.Font
                        sm.Fields.Add(objField, objField.Name)
                    Case "Z"
                        ' Type Z is a clsTextBox read with the shorter Enabled rule and no caret
                        ' data; its write-back also sets alignment from the new text.
                        oTextbox = arrFieldProp(i, 44)
                        objField = New SWField
                        objField.Index = i
                        objField.Name = arrFieldProp(oTextbox.Tag, 0)
                        objField.Value = oTextbox.Text
                        objField.Enabled = (arrFieldProp(oTextbox.Tag, 15) = "Y" And arrFieldProp(oTextbox.Tag, 30))
                        objField.FieldType = arrFieldProp(oTextbox.Tag, 1)
                        objField.Lookup = Nothing
                        objField.Changed = False
                        objField.ColColor = oTextbox.BackColor
                        objField.BackColor = oTextbox.BackColor
                        objField.SetFocus = False
                        objField.Visible = oTextbox.Visible Or arrFieldProp(oTextbox.Tag, 18) = "Y"
                        objField.Container_Col_ID = arrFieldProp(oTextbox.Tag, 38)
                        objField.Container_Tab = arrFieldProp(oTextbox.Tag, 39)
                        objField.ContainerChanged = False
                        objField.Top = oTextbox.Top
                        objField.Left = oTextbox.Left
                        objField.Width = oTextbox.Width
                        objField.Height = oTextbox.Height
                        objField.Font = oTextbox.Font
                        sm.Fields.Add(objField, objField.Name)
                End Select
            End If
        Next

        'User Control - Grid
        'Grid Changes
        If Not IsNothing(arrGridProp) Then
            For i = 0 To UBound(arrGridProp)
                objField = New SWField
                ' Each arrGridProp row becomes a field with Index -1, which the write-back loop
                ' excludes. Handlers can read these grid flags, but nothing in this method applies
                ' them back.
                objField.Index = -1
                ' The grid field is keyed by the trimmed name from column 4.
                objField.Name = Trim(arrGridProp(i, 4))
                objField.Value = Nothing
                objField.Enabled = True
                objField.Lookup = Nothing
                objField.Changed = False
                ' Column 0 = Y disables add, delete, edit and replicate at once. Column 5 = Y
                ' blocks add and replicate, column 7 blocks delete, column 6 blocks replicate, and
                ' printing depends only on column 8. For example, columns 0 N, 5 Y, 6 N and 7 N
                ' give add False, delete True, edit True and replicate False.
                objField.GridAddEnabled = arrGridProp(i, 5) <> "Y" And arrGridProp(i, 0) <> "Y"
                objField.GridDeleteEnabled = arrGridProp(i, 7) <> "Y" And arrGridProp(i, 0) <> "Y"
                objField.GridEditEnabled = arrGridProp(i, 0) <> "Y"
                objField.GridReplicateEnabled = arrGridProp(i, 6) <> "Y" And arrGridProp(i, 5) <> "Y" And arrGridProp(i, 0) <> "Y"
                objField.GridPrintEnabled = arrGridProp(i, 8) <> "Y"
                objField.SetFocus = False
                ' Grid visibility comes only from column 12 = Y; no control property is involved.
                objField.Visible = arrGridProp(i, 12) = "Y"
                sm.Fields.Add(objField, objField.Name)
            Next
        End If


        'AX-104 Begin
        objField = New SWField
        ' MAINTAB and DETAILSTATUS are named fields with no control behind them, so handlers can
        ' read or set them by name. Index is not assigned here.
        objField.Name = "MAINTAB"
        objField.Enabled = False
        objField.Lookup = Nothing
        objField.Changed = False
        objField.SetFocus = False
        objField.Visible = True
        sm.Fields.Add(objField, objField.Name)
        'AX-104 End

        'Task-64 Begin
        'Detail Header Status stored as Property of Detail Screen
        objField = New SWField
        ' Added last, after the grid fields, under its own fixed name.
        objField.Name = "DETAILSTATUS"
        objField.Enabled = False
        objField.Lookup = Nothing
        objField.Changed = False
        objField.SetFocus = False
        objField.Visible = True
        sm.Fields.Add(objField, objField.Name)
        'Task-64 End

        blnValidateOptional = True

        'Select case nececessary properties which need returning
        Select Case intValidType
            ' Each event code calls one handler on objParent with TableNumber and the populated
            ' clsSW. Handlers report back through the fields in it, plus r_arrdata for code 15,
            ' r_blnLock for code 16 and the result for codes 6, 7 and 12.
            Case 14
                'Reference Screen Just After Initialise
                objParent.WrapLoadAfterInit(TableNumber, sm)
            Case 15
                'Do Default UDF grid data
                objParent.WrapFillUDFGrid(TableNumber, strColumnName, sm, r_arrdata)
            ' strColumnName tells the button-click handler which button raised the event.
            Case 2 'Button Click
                objParent.WrapButtonClick(TableNumber, strColumnName, sm)
            ' Codes 0 and 1 call the same before-new handler and differ only in the Boolean they
            ' pass: False for 0 and True for 1.
            Case 0 'New from Reference or GetReference
                objParent.WrapBeforeNew(TableNumber, sm, False)
            Case 1
                objParent.WrapBeforeNew(TableNumber, sm, True)
            ' The flag is True before the call and becomes the result afterwards, so whatever the
            ' before-edit handler leaves in it decides whether ValidCol returns True.
            Case 12 'Check before Edit.
                'Note: blnValidateCalledAutomatically is always true now.
                blnValidateCalledAutomatically = True
                objParent.WrapBeforeEdit(TableNumber, sm, blnValidateCalledAutomatically)
                ValidCol = blnValidateCalledAutomatically
            Case 4 'Write Records
                ' The save, lock and cancel handlers for codes 4, 5, 16 and 8 each receive
                ' strActivity along with the fields.
                objParent.WrapJustAfterSave(TableNumber, sm, strActivity)
            Case 5 'Capture Keys
                objParent.WrapJustBeforeSave(TableNumber, sm, strActivity)
            Case 16 'Lock BEFSAV
                objParent.WrapJustBeforeLock(TableNumber, sm, strActivity, r_blnLock)
            Case 3 'Recalculate only, maybe before or after stuff
                ' The second argument is True exactly when strColumnName is empty, so a whole-form
                ' recalculation and a single-field one reach the handler with different flags.
                objParent.WrapReCalc(TableNumber, Len(strColumnName) = 0, _
                                        strColumnName, sm, strActivity)
                ' After a whole-form recalculation outside ADD, the lookups are reset through
                ' CommonRef.SetRefLookups with arrFieldProp. This runs before the write-back loop
                ' below, so it sees arrFieldProp as it stood before the handler's field changes
                ' are applied.
                If Len(strColumnName) = 0 And strActivity <> "ADD" Then
                    'Default Values
                    CommonRef.SetRefLookups(objRefCommonDB, intDBType, TableNumber, arrFieldProp)
                End If
            Case 13
                'AX-348 call Just GotFocus from other Activity (Find) as well
                objParent.WrapSWGotFocus(TableNumber, strColumnName, sm, strActivity)
            Case 8
                'AX-619
                objParent.WrapJustBeforeCancel(TableNumber, sm, strActivity)
            ' Code 6 validates with the optional flag True and code 7 with it False. The same flag
            ' then goes to the recalculation, which runs only if ValidCol is still True after
            ' validation, so a failed check leaves the fields unrecalculated.
            Case 6, 7
                blnValidateOptional = intValidType = 6
                objParent.WrapValidInput(TableNumber, blnValidateOptional, _
                                            strColumnName, sm, ValidCol, strActivity)
                If ValidCol = True Then
                    objParent.WrapReCalc(TableNumber, blnValidateOptional, _
                                            strColumnName, sm, strActivity)
                End If
            Case 10
                ' The spin handler receives the direction from v_blnSpinUp.
                objParent.WrapSpinChange(TableNumber, strColumnName, sm, v_blnSpinUp)
        End Select

        ' Write-back: every field the handler marked Changed, and that has a row index, is pushed
        ' onto its control and the matching arrFieldProp columns. Unchanged fields are skipped
        ' entirely, so a handler must set Changed for any edit to appear. The loop runs from 1 to
        ' Count, matching how Fields is indexed here.
        For i = 1 To sm.Fields.Count 'Fault 5356
            objField = sm.Fields(i)
            If i = 45 Then
                Debug.Print("")
            End If
            ' Index >= 0 excludes the grid fields. The type code is read again from arrFieldProp,
            ' so the cast below expects the same control type that was captured for that row.
            If objField.Changed And objField.Index >= 0 Then
                Select Case arrFieldProp(objField.Index, 1)
                    Case "F"
                        ' Every type writes back in the same way: value, colours, visibility, font
                        ' and layout go to the control, while Enabled goes to column 30,
                        ' visibility to column 18 as Y or N, and the container values to columns
                        ' 38 and 39. BackColor is assigned ColColor and then BackColor, so the
                        ' control ends with BackColor.
                        objActiveControl = arrFieldProp(objField.Index, 44)
                        objActiveControl.Enabled = objField.Enabled
                        arrFieldProp(objActiveControl.Tag, 30) = objField.Enabled
                        objActiveControl.BackColor = objField.ColColor
                        objActiveControl.BackColor = objField.BackColor
                        arrFieldProp(objActiveControl.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        objActiveControl.Visible = objField.Visible
                        objActiveControl.Text = objField.Label
                        objActiveControl.Font = objField.Font
                        objActiveControl.Top = objField.Top
                        objActiveControl.Left = objField.Left
                        objActiveControl.Width = objField.Width
                        objActiveControl.Height = objField.Height
                        arrFieldProp(objActiveControl.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(objActiveControl.Tag, 39) = objField.Container_Tab
                    Case "T"
                        'Below is a tabstrip
                        oTabs = arrFieldProp(objField.Index, 44)
                        oTabs.Enabled = objField.Enabled
                        arrFieldProp(oTabs.Tag, 30) = objField.Enabled
                        oTabs.BackColor = objField.ColColor
                        oTabs.BackColor = objField.BackColor
                        arrFieldProp(oTabs.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oTabs.Visible = objField.Visible
                        oTabs.Font = objField.Font
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                        Next
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                        Next
                        For lngTemp = 0 To oTabs.TabPages.Count - 1
                            ' Page n takes TabCaption(n + 1), matching the page order in which the
                            ' captions were added.
                            oTabs.TabPages(lngTemp).Text = objField.TabCaption(lngTemp + 1).Value 'is string
                        Next
                        ' The selection changes only when Value still holds a TabPage; any other
                        ' value leaves the current tab selected.
                        If TypeOf objField.Value Is TabPage Then
                            oTabs.SelectedTab = objField.Value
                        End If
                        oTabs.Top = objField.Top
                        oTabs.Left = objField.Left
                        oTabs.Width = objField.Width
                        oTabs.Height = objField.Height
                        arrFieldProp(oTabs.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oTabs.Tag, 39) = objField.Container_Tab
                    Case "C"
                        'Fault 4800
                        If arrFieldProp(objField.Index, 9) = "Y" Then
                            oLkp = arrFieldProp(objField.Index, 44)
                            'Fault 6252
                            arrTemp = objField.Lookup
                            intTemp = UBound(arrTemp)
                            For intTempCnt = 0 To intTemp
                                If Not IsNothing(arrTemp(intTempCnt, 1)) Then
                                    arrDefinitions = oLkp.arrDefinitions
                                    ChangedKey = False
                                    intDefinitionsTo = UBound(arrDefinitions)
                                    For intDefinitionsToCnt = 0 To intDefinitionsTo
                                        ' ChangedKey turns True when column 7 was Nothing or
                                        ' differs from the new value. For example, a row with X in
                                        ' column 7 and a new value Y marks a change, stores Y and
                                        ' triggers one refresh. A new value equal to the stored
                                        ' one is stored again without a refresh.
                                        If arrTemp(intTempCnt, 0) = arrDefinitions(intDefinitionsToCnt, 0) Then
                                            'Fault 9369
                                            If IsNothing(arrDefinitions(intDefinitionsToCnt, 7)) _
                                                Or arrDefinitions(intDefinitionsToCnt, 7) _
                                                    <> arrTemp(intTempCnt, 1) Then
                                                ChangedKey = True
                                            End If
                                            'Fault 9369 end
                                            arrDefinitions(intDefinitionsToCnt, 7) = arrTemp(intTempCnt, 1)
                                        End If
                                    Next
                                    ' The edited array is assigned back before Refresh.
                                    ' strActivity is set to LOAD for the refresh and then
                                    ' restored, so any code that reads strActivity during it sees
                                    ' LOAD. Each changed arrTemp row can cause its own refresh.
                                    If ChangedKey Then
                                        oLkp.arrDefinitions = arrDefinitions
                                        strSave = strActivity
                                        strActivity = "LOAD"
                                        oLkp.Refresh()
                                        strActivity = strSave
                                    End If
                                End If
                            Next
                            'Fault 6252 end
                            If Not IsNothing(objField.ComboData) Then
                                If IsArray(objField.ComboData) Then
                                    oLkp.ComboData = objField.ComboData
                                    strSave = strActivity
                                    strActivity = "LOAD"
                                    oLkp.Refresh()
                                    strActivity = strSave
                                End If
                            End If
                            ' The value is assigned after the refreshes above, so it lands on the
                            ' lookup in its reloaded state.
                            oLkp.Value(False) = objField.Value
                            oLkp.Enabled = objField.Enabled
                            arrFieldProp(oLkp.Tag, 30) = objField.Enabled
                            oLkp.ForeColor = objField.ForeColor
                            oLkp.BackColor = objField.ColColor
                            oLkp.BackColor = objField.BackColor
                            arrFieldProp(oLkp.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            oLkp.Visible = objField.Visible
                            oLkp.Font = objField.Font
                            oLkp.Top = objField.Top
                            oLkp.Left = objField.Left
                            oLkp.Width = objField.Width
                            oLkp.Height = objField.Height
                            arrFieldProp(oLkp.Tag, 38) = objField.Container_Col_ID
                            arrFieldProp(oLkp.Tag, 39) = objField.Container_Tab

                            'Fault 5813
                            If oLkp.DefWhereClause <> objField.DefWhereClause Then
                                oLkp.DefWhereClause = objField.DefWhereClause
                                strSave = strActivity
                                strActivity = "LOAD"
                                oLkp.Refresh()
                                strActivity = strSave
                            End If
                            'Fault 5813 end

                            If objField.SetFocus Then
                                If oLkp.Enabled And oLkp.Visible Then
                                    oLkp.Focus()
                                End If
                            End If

                        Else
                            oTextbox = arrFieldProp(objField.Index, 44)
                            ' CStr turns whatever the handler left in Value into text, so Nothing
                            ' shows as empty text.
                            oTextbox.Text = CStr(objField.Value)
                            oTextbox.Enabled = objField.Enabled
                            arrFieldProp(oTextbox.Tag, 30) = objField.Enabled
                            oTextbox.BackColor = objField.ColColor
                            oTextbox.BackColor = objField.BackColor
                            oTextbox.ForeColor = objField.ForeColor
                            'Fault 5117
                            oTextbox.PasswordChar = objField.PasswordChar
                            'Fault 5117 end
                            arrFieldProp(oTextbox.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            oTextbox.Visible = objField.Visible
                            oTextbox.Font = objField.Font
                            oTextbox.Top = objField.Top
                            oTextbox.Left = objField.Left
                            oTextbox.Width = objField.Width
                            oTextbox.Height = objField.Height
                            arrFieldProp(oTextbox.Tag, 38) = objField.Container_Col_ID
                            arrFieldProp(oTextbox.Tag, 39) = objField.Container_Tab
                            ' When a handler fills Value2Insert, SelStart moves to CursorPosition,
                            ' the text goes in through SelText, and the box takes focus even if
                            ' SetFocus is False.
                            If Len(objField.Value2Insert) > 0 Then
                                oTextbox.SelStart = objField.CursorPosition
                                oTextbox.SelText = objField.Value2Insert
                                oTextbox.Focus()
                            End If
                            If objField.SetFocus Then
                                If oTextbox.Enabled And oTextbox.Visible Then
                                    oTextbox.Focus()
                                End If
                            End If
                        End If
                    Case "D"
                        oDateControl = arrFieldProp(objField.Index, 44)
                        ' CDate needs a Value that converts to a date; a handler that marks a date
                        ' field changed must leave one there.
                        oDateControl.Value = CDate(objField.Value)
                        oDateControl.Enabled = objField.Enabled
                        arrFieldProp(oDateControl.Tag, 30) = objField.Enabled
                        oDateControl.BackColor = objField.ColColor
                        oDateControl.BackColor = objField.BackColor
                        oDateControl.ForeColor = objField.ForeColor
                        arrFieldProp(oDateControl.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oDateControl.Visible = objField.Visible
                        oDateControl.Font = objField.Font
                        oDateControl.Top = objField.Top
                        oDateControl.Left = objField.Left
                        oDateControl.Width = objField.Width
                        oDateControl.Height = objField.Height
                        arrFieldProp(oDateControl.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oDateControl.Tag, 39) = objField.Container_Tab
                        If objField.SetFocus Then
                            If oDateControl.Enabled And oDateControl.Visible Then
                                oDateControl.Focus()
                            End If
                        End If
                    Case "N", "S", "A"
                        'Fault 5096
                        'Fault 4800
                        If arrFieldProp(objField.Index, 9) = "Y" Then
                            oLkp = arrFieldProp(objField.Index, 44)
                            'Fault 6252
                            arrTemp = objField.Lookup
                            intTemp = UBound(arrTemp)
                            For intTempCnt = 0 To intTemp
                                If Not IsNothing(arrTemp(intTempCnt, 1)) Then
                                    arrDefinitions = oLkp.arrDefinitions
                                    ChangedKey = False
                                    intDefinitionsTo = UBound(arrDefinitions)
                                    For intDefinitionsToCnt = 0 To intDefinitionsTo
                                        If arrTemp(intTempCnt, 0) = arrDefinitions(intDefinitionsToCnt, 0) Then
                                            'Fault 9369
                                            If IsNothing(arrDefinitions(intDefinitionsToCnt, 7)) _
                                                Or arrDefinitions(intDefinitionsToCnt, 7) _
                                                    <> arrTemp(intTempCnt, 1) Then
                                                ChangedKey = True
                                            End If
                                            'Fault 9369 end
                                            arrDefinitions(intDefinitionsToCnt, 7) = arrTemp(intTempCnt, 1)
                                        End If
                                    Next
                                    If ChangedKey Then
                                        oLkp.arrDefinitions = arrDefinitions
                                        strSave = strActivity
                                        strActivity = "LOAD"
                                        oLkp.Refresh()
                                        strActivity = strSave
                                    End If
                                End If
                            Next
                            'Fault 6252 end
                            If Not IsNothing(objField.ComboData) Then
                                If IsArray(objField.ComboData) Then
                                    oLkp.ComboData = objField.ComboData
                                    strSave = strActivity
                                    strActivity = "LOAD"
                                    oLkp.Refresh()
                                    strActivity = strSave
                                End If
                            End If
                            oLkp.Value(False) = objField.Value
                            oLkp.Enabled = objField.Enabled
                            arrFieldProp(oLkp.Tag, 30) = objField.Enabled
                            oLkp.ForeColor = objField.ForeColor
                            oLkp.BackColor = objField.ColColor
                            oLkp.BackColor = objField.BackColor
                            arrFieldProp(oLkp.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            oLkp.Visible = objField.Visible
                            oLkp.Font = objField.Font
                            oLkp.Top = objField.Top
                            oLkp.Left = objField.Left
                            oLkp.Width = objField.Width
                            oLkp.Height = objField.Height
                            arrFieldProp(oLkp.Tag, 38) = objField.Container_Col_ID
                            arrFieldProp(oLkp.Tag, 39) = objField.Container_Tab

                            'Fault 5813
                            If oLkp.DefWhereClause <> objField.DefWhereClause Then
                                oLkp.DefWhereClause = objField.DefWhereClause
                                strSave = strActivity
                                strActivity = "LOAD"
                                oLkp.Refresh()
                                strActivity = strSave
                            End If
                            'Fault 5813 end

                            If objField.SetFocus Then
                                If oLkp.Enabled And oLkp.Visible Then
                                    oLkp.Focus()
                                End If
                            End If

                        Else
                            oNumerical = arrFieldProp(objField.Index, 44)
                            ' CDbl needs a Value that converts to a number: 12 or 12.5 passes,
                            ' while text that is not a number makes the cast throw.
                            oNumerical.Value = CDbl(objField.Value)
                            oNumerical.Enabled = objField.Enabled
                            arrFieldProp(oNumerical.Tag, 30) = objField.Enabled
                            oNumerical.BackColor = objField.ColColor
                            oNumerical.BackColor = objField.BackColor
                            oNumerical.ForeColor = objField.ForeColor
                            arrFieldProp(oNumerical.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            oNumerical.Visible = objField.Visible
                            oNumerical.Font = objField.Font
                            oNumerical.Top = objField.Top
                            oNumerical.Left = objField.Left
                            oNumerical.Width = objField.Width
                            oNumerical.Height = objField.Height
                            arrFieldProp(oNumerical.Tag, 38) = objField.Container_Col_ID
                            arrFieldProp(oNumerical.Tag, 39) = objField.Container_Tab

                            If objField.SetFocus Then
                                If oNumerical.Enabled And oNumerical.Visible Then
                                    oNumerical.Focus()
                                End If
                            End If
                        End If
                    Case "B"
                        oCheckbox = arrFieldProp(objField.Index, 44)
                        ' Column 28 decides the form again. A Boolean Value is copied directly;
                        ' otherwise the box is ticked only when Value equals Y, so any other
                        ' string, including N, unticks it.
                        If arrFieldProp(oCheckbox.Tag, 28) = "Y" Then
                            oCheckbox.Checked = objField.Value
                        Else
                            oCheckbox.Checked = (objField.Value = "Y")
                        End If

                        oCheckbox.Enabled = objField.Enabled
                        arrFieldProp(oCheckbox.Tag, 30) = objField.Enabled
                        oCheckbox.BackColor = objField.ColColor
                        oCheckbox.BackColor = objField.BackColor
                        oCheckbox.ForeColor = objField.ForeColor
                        arrFieldProp(oCheckbox.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oCheckbox.Visible = objField.Visible
                        oCheckbox.Text = objField.Label
                        oCheckbox.Font = objField.Font
                        oCheckbox.Top = objField.Top
                        oCheckbox.Left = objField.Left
                        oCheckbox.Width = objField.Width
                        oCheckbox.Height = objField.Height
                        arrFieldProp(oCheckbox.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oCheckbox.Tag, 39) = objField.Container_Tab

                        If objField.SetFocus Then
                            If oCheckbox.Enabled And oCheckbox.Visible Then
                                oCheckbox.Focus()
                            End If
                        End If

                    Case "M"
                        oMemo = arrFieldProp(objField.Index, 44)
                        oMemo.Text = objField.Value
                        ' Memo fields are made read-only through Locked instead of being disabled,
                        ' while column 30 still records the Enabled flag.
                        oMemo.Locked = Not objField.Enabled 'Fault 5686
                        arrFieldProp(oMemo.Tag, 30) = objField.Enabled 'Fault 5686
                        oMemo.BackColor = objField.ColColor
                        oMemo.BackColor = objField.BackColor
                        arrFieldProp(oMemo.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oMemo.Visible = objField.Visible
                        oMemo.Font = objField.Font
                        oMemo.Top = objField.Top
                        oMemo.Left = objField.Left
                        oMemo.Width = objField.Width
                        oMemo.Height = objField.Height
                        arrFieldProp(oMemo.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oMemo.Tag, 39) = objField.Container_Tab
                        ' Value2Insert is applied the same way as for text boxes, and it also
                        ' takes focus without SetFocus.
                        If Len(objField.Value2Insert) > 0 Then
                            oMemo.SelStart = objField.CursorPosition
                            oMemo.SelText = objField.Value2Insert
                            oMemo.Focus()
                        End If
                        'Fault 5813
                        If objField.SetFocus Then
                            If oMemo.Enabled And oMemo.Visible Then
                                oMemo.Focus()
                            End If
                        End If
                    Case "P"
                        oPictureBox = arrFieldProp(objField.Index, 44)
                        ' Pictures write back only their enabled state, visibility and container
                        ' columns; the layout captured earlier is not applied.
                        oPictureBox.Enabled = objField.Enabled
                        arrFieldProp(oPictureBox.Tag, 30) = objField.Enabled
                        oPictureBox.Visible = objField.Visible
                        arrFieldProp(oPictureBox.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oPictureBox.Tag, 39) = objField.Container_Tab
                    Case "L"
                        oLabelControl = arrFieldProp(objField.Index, 44)
                        'if is number then RIGHT else LEFT
                        If IsNumeric(objField.Value) Then
                            oLabelControl.TextAlign = ContentAlignment.MiddleRight
                        Else
                            oLabelControl.TextAlign = ContentAlignment.MiddleLeft
                        End If
                        oLabelControl.Text = objField.Value
                        oLabelControl.BackColor = objField.ColColor
                        oLabelControl.BackColor = objField.BackColor
                        oLabelControl.ForeColor = objField.ForeColor
                        arrFieldProp(oLabelControl.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oLabelControl.Visible = objField.Visible
                        oLabelControl.Font = objField.Font
                        oLabelControl.Top = objField.Top
                        oLabelControl.Left = objField.Left
                        oLabelControl.Width = objField.Width
                        oLabelControl.Height = objField.Height
                        arrFieldProp(oLabelControl.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oLabelControl.Tag, 39) = objField.Container_Tab
                    Case "U"
                        ' The Button or ToolStripItem choice repeats the capture test on column
                        ' 43.
                        If Utility.NC(arrFieldProp(objField.Index, 43)) = 0 Then
                            oButton = arrFieldProp(objField.Index, 44)
                            oButton.Enabled = objField.Enabled
                            arrFieldProp(oButton.Tag, 30) = objField.Enabled
                            oButton.BackColor = objField.ColColor
                            oButton.BackColor = objField.BackColor
                            arrFieldProp(oButton.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            oButton.Visible = objField.Visible
                            oButton.Text = objField.Value
                            oButton.Font = objField.Font
                            oButton.Top = objField.Top
                            oButton.Left = objField.Left
                            oButton.Width = objField.Width
                            oButton.Height = objField.Height
                            arrFieldProp(oButton.Tag, 38) = objField.Container_Col_ID
                            arrFieldProp(oButton.Tag, 39) = objField.Container_Tab
                        Else
                            ctrToolBox = arrFieldProp(objField.Index, 44)
                            ctrToolBox.Enabled = objField.Enabled
                            arrFieldProp(ctrToolBox.Tag, 30) = objField.Enabled
                            arrFieldProp(ctrToolBox.Tag, 18) = IIf(objField.Visible, "Y", "N")
                            ctrToolBox.Visible = objField.Visible
                            ctrToolBox.Text = objField.Value
                            ' The ToolStripItem in column 45 of the same row, when there is one,
                            ' is shown or hidden together with the one in column 44.
                            ctrToolBox = arrFieldProp(objField.Index, 45)
                            If Not IsNothing(ctrToolBox) Then
                                ctrToolBox.Visible = objField.Visible
                            End If
                        End If
                    Case "O"
                        oRadioButtons = arrFieldProp(objField.Index, 44)
                        oRadioButtons.Enabled = objField.Enabled
                        arrFieldProp(oRadioButtons.Tag, 30) = objField.Enabled
                        oRadioButtons.BackColor = objField.ColColor
                        oRadioButtons.BackColor = objField.BackColor
                        arrFieldProp(oRadioButtons.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oRadioButtons.Visible = objField.Visible
                        ' Checked takes the handler's Value directly, so it must be a Boolean or
                        ' something that converts to one; the same holds for type H below.
                        oRadioButtons.Checked = objField.Value
                        oRadioButtons.Font = objField.Font
                        oRadioButtons.Top = objField.Top
                        oRadioButtons.Left = objField.Left
                        oRadioButtons.Width = objField.Width
                        oRadioButtons.Height = objField.Height
                        arrFieldProp(oRadioButtons.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oRadioButtons.Tag, 39) = objField.Container_Tab
                    Case "H"
                        'Fix Checkbox and ControlArray oh dear
                        'This is a checkbox control array so define as some description
                        oCheckbox = arrFieldProp(objField.Index, 44)
                        oCheckbox.Enabled = objField.Enabled
                        arrFieldProp(oCheckbox.Tag, 30) = objField.Enabled
                        oCheckbox.BackColor = objField.ColColor
                        oCheckbox.BackColor = objField.BackColor
                        arrFieldProp(oCheckbox.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oCheckbox.Visible = objField.Visible
                        oCheckbox.Checked = objField.Value
                        oCheckbox.Font = objField.Font
                        oCheckbox.Top = objField.Top
                        oCheckbox.Left = objField.Left
                        oCheckbox.Width = objField.Width
                        oCheckbox.Height = objField.Height
                        arrFieldProp(oCheckbox.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oCheckbox.Tag, 39) = objField.Container_Tab
                    Case "Z"
                        'Fault 7038 - text upper case
                        oTextbox = arrFieldProp(objField.Index, 44)
                        oTextbox.Enabled = objField.Enabled
                        arrFieldProp(oTextbox.Tag, 30) = objField.Enabled
                        oTextbox.BackColor = objField.ColColor
                        oTextbox.BackColor = objField.BackColor
                        arrFieldProp(oTextbox.Tag, 18) = IIf(objField.Visible, "Y", "N")
                        oTextbox.Visible = objField.Visible
                        oTextbox.Text = objField.Value
                        oTextbox.Font = objField.Font
                        oTextbox.Top = objField.Top
                        oTextbox.Left = objField.Left
                        oTextbox.Width = objField.Width
                        oTextbox.Height = objField.Height
                        arrFieldProp(oTextbox.Tag, 38) = objField.Container_Col_ID
                        arrFieldProp(oTextbox.Tag, 39) = objField.Container_Tab
                        ' The text box is right-aligned when its new text is numeric and
                        ' left-aligned otherwise, so 100 lines up right and N100 left.
                        oTextbox.Alignment = IIf(IsNumeric(objField.Value), HorizontalAlignment.Right, HorizontalAlignment.Left)
                End Select
            End If
        Next
    End Function

End Class
