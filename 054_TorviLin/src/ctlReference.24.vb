' Gathers the current state of the reference screen into a clsSW package, lets the host
' application react through one event, and then applies the host's edits back to the controls.
' Both passes are driven by arrFieldProp: column 1 picks the kind of control, column 44 holds it,
' and the control's Tag leads back to its row, so building and applying stay in step. Grids come
' from arrGridProp, and the main tab and status label are added as two named entries after them.
' The write-back rewrites columns 18, 30, 38 and 39 of arrFieldProp, columns 48 and 49 for nested
' tabs, the grid flag columns, and the m_colTabsEnabled and m_colTabsVisible lists, and this is
' how host choices reach the next package. A requested grid refresh is handled right after the
' event and before the write-back, and a change of view-only mode is applied last. strActivity is
' read throughout and is set to LOAD only while a lookup is refreshed or a "C" lookup is given its
' value.
#Region " Imports "
Imports VB = Microsoft.VisualBasic

#End Region

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region " Private Subs and Functions "


    ''' <summary>
    ''' Builds the clsSW package, hands it to the host through the one event chosen by intValidType,
    ''' then writes back onto the screen every field the host marked as Changed. The package holds
    ''' each arrFieldProp row whose column 16 is "N" and whose column 44 holds a control, then every
    ''' grid, then two fixed entries named MAINTAB and DETAILSTATUS. The result is True unless
    ''' BeforeEdit, UnLoad or ValidInput clear their flag. If RefreshControls fails during the
    ''' write-back, the function leaves early and the remaining changed fields are not applied.
    ''' </summary>
    Private Function ValidColFields(ByVal strColumnName As String _
            , ByVal intValidType As Integer _
            , Optional ByVal v_blnSpinUp As Boolean = False _
            , Optional ByVal v_intPreviousTab As Integer = 0 _
            , Optional ByRef r_arrdata As Object = Nothing _
            , Optional ByRef r_blnLock As Boolean = False) As Boolean
        ' c_objField is reused for every entry in both passes. Each build branch starts with New
        ' SWField, so no two package entries share one object.
        Dim c_objField As SWField

        ' Only event type 11 uses this. It stays Nothing unless IsSelected reports a selected row
        ' on grdReference, and its Tag is what ExtraButtonClick receives.
        Dim c_lvwItem As System.Windows.Forms.ListViewItem = Nothing
        ' A new clsBoolean is made per tab page whenever an enabled or visible list is first
        ' built, so each page has its own flag object in the list.
        Dim c_clsBoolean As clsBoolean
        Dim c_clsCaption As clsCaption

        ' Holds the lookup control's arrDefinitions during the write-back. Its column 0 is matched
        ' against the returned Lookup rows, and column 7 takes the host's values.
        Dim c_varLookup As Object
        ' First the three-column Lookup array built for a lookup field, then, in the write-back,
        ' the Lookup array as the host returned it.
        Dim c_varstr As Object


        ' Reused as the upper bound of three loops in turn: arrFieldProp rows, arrGridProp rows,
        ' and finally the count of package entries.
        Dim c_intRows As Integer
        ' A 0-based table row in the two build loops, then a 1-based position within Fields in the
        ' write-back loop.
        Dim c_intIndex As Integer
        Dim c_intItem As Integer
        Dim c_intCol As Integer
        Dim c_colControl As System.Windows.Forms.Control
        ' Serves two roles: the ByRef cancel flag handed to BeforeEdit and UnLoad, and, in the
        ' write-back, a marker that a returned lookup value differs from the stored definition
        ' value.
        Dim c_blnFound As Boolean
        ' Saves strActivity while it is switched to LOAD around a lookup refresh or value
        ' assignment, so it can be restored straight after.
        Dim c_strActivity As String
        ' True for event type 6 and False for type 7, and the same value goes to ValidInput and to
        ' the ReCalc that may follow.
        Dim c_blnOK2LoadAfterInit As Boolean
        Dim c_blnValidInputHappened As Boolean
        ' The package is created anew on each call. Host changes outlive the call only through
        ' what the write-back puts into the controls, arrFieldProp, arrGridProp and the two
        ' main-tab lists.
        Dim c_colForm3 As clsSW
        ' Upper bounds of the returned Lookup array and of the lookup control's arrDefinitions,
        ' used by the nested matching loops.
        Dim c_intTo As Integer
        Dim c_intFrom As Integer
        ' c_intGrid walks the arrGridProp rows in the write-back while looking for a grid entry by
        ' name, bounded by c_intGridRows.
        Dim c_intGrid As Integer
        Dim c_intGridRows As Integer
        ' Each typed variable below receives the object stored in column 44 for one field kind.
        ' Column 1 and the stored control must agree in kind, or the assignment raises a cast
        ' error.
        Dim c_txt As VBP_Controls.ctlMemo
        Dim c_txtNP As VBP_Controls.clsTextBox
        Dim c_dtcDateTime As VBP_Controls.ctlDateBox
        Dim c_txtbNP As VBP_Controls.ctlDoubleBox
        Dim c_chkCheck As CheckBox
        Dim c_pic As PictureBox
        Dim c_lbl As Label
        Dim c_GridButton As Button
        ' Used for "U" rows whose column 43 test is non-zero. A ToolStripItem is not a Control, so
        ' these entries carry fewer properties both ways.
        Dim c_tbrBtn As ToolStripItem
        Dim c_radioButton As RadioButton
        Dim c_tabRF As TabControl
        Dim c_tabPage As TabPage
        ' Used for "C", "N", "S" and "A" rows whose column 9 is "Y". Other rows of those kinds
        ' hold a text box or a numeric box instead.
        Dim c_lkpPopUp As VBP_Lookup.ctlLookup
        Dim c_datagridview As DataGridView
        Dim c_gridrow As DataGridViewRow = Nothing
        Dim c_listitem As ListViewItem = Nothing

        ' RefreshGrid starts False, and the host sets it to ask for a grid reload.
        c_colForm3 = New clsSW
        c_colForm3.RefreshGrid = False
        ' UseLetters and Activity are copied in for the host's benefit only. The write-back never
        ' reads them, so a host that changes Activity does not change strActivity.
        c_colForm3.UseLetters = UseLetters
        c_colForm3.Activity = strActivity      '  5/4/2012
        ' ViewOnly is the one form-level flag read back. A value different from the control's
        ' ViewOnly at the end switches the mode and calls UpdateControls.
        c_colForm3.ViewOnly = bolViewOnly      '  5/4/2012
        ' ParentForm is Nothing when the control is not placed on a form. The errors are
        ' swallowed, and the package keeps its default position and size.
        On Error Resume Next
        ' set the form properties in the package to be returned to the app
        c_colForm3.Top = Me.ParentForm.Top
        c_colForm3.Left = Me.ParentForm.Left
        c_colForm3.Width = Me.ParentForm.Width
        c_colForm3.Height = Me.ParentForm.Height
        ' Error trapping is restored here, so any failure in the rest of the function propagates
        ' to the caller.
        On Error GoTo 0

        ' The result starts True. Only types 12, 9, 6 and 7 overwrite it, and an early exit from
        ' the write-back keeps whatever value it held by then.
        ValidColFields = True
        ' UBound of a two-dimensional array gives the upper bound of the first dimension, that is,
        ' the last row index.
        c_intRows = UBound(arrFieldProp)

        ' Rows are visited in table order. That order fixes the order of field entries in Fields
        ' and so the order in which the write-back applies them.
        For c_intIndex = 0 To c_intRows
            ' Rows with no control in column 44 are skipped, as are rows whose column 16 is not
            ' "N".
            If Not IsNothing(arrFieldProp(c_intIndex, 44)) AndAlso arrFieldProp(c_intIndex, 16) = "N" Then
                ' Column 1 holds a one-letter field kind. A letter with no Case adds nothing to
                ' the package, even when a control sits in column 44.
                Select Case arrFieldProp(c_intIndex, 1)
                    Case "F"
                        ' "F" rows use the general Control type, so they report only common
                        ' properties, such as the control's Text as label, and send no Value.
                        c_colControl = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        ' The write-back finds the row again through Index. For that reason Index
                        ' must remain the arrFieldProp row number while the host holds the
                        ' package.
                        c_objField.Index = c_intIndex
                        ' The control's Tag is used as its own row number in arrFieldProp, so
                        ' every control's Tag must equal the index of the row that holds it in
                        ' column 44.
                        c_objField.Name = arrFieldProp(c_colControl.Tag, 0)
                        ' For "F" rows the control's own Text serves as the label, and on return
                        ' the Label is written back into Text.
                        c_objField.Label = c_colControl.Text
                        c_objField.FieldType = arrFieldProp(c_colControl.Tag, 1)
                        ' Column 30 is the stored enabled flag. For "F" rows it is passed on
                        ' alone, without the column 15 and activity checks that input fields use.
                        c_objField.Enabled = arrFieldProp(c_colControl.Tag, 30)
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_colControl.BackColor
                        c_objField.BackColor = c_colControl.BackColor
                        c_objField.SetFocus = False
                        ' Control.Visible is False whenever a parent is hidden, for example a
                        ' field on an unselected tab page. Column 18 = "Y" keeps such a field
                        ' reported as visible.
                        c_objField.Visible = c_colControl.Visible Or arrFieldProp(c_colControl.Tag, 18) = "Y"
                        ' Columns 38 and 39 go out as Container_Col_ID and Container_Tab and are
                        ' stored back there on return. ContainerChanged is always sent False, and
                        ' the write-back does not read it.
                        c_objField.Container_Col_ID = arrFieldProp(c_colControl.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_colControl.Tag, 39)
                        c_objField.ContainerChanged = False
                        ' Top and Left are the control's position within its parent container, as
                        ' Windows Forms reports them, and the write-back sets them the same way.
                        c_objField.Top = c_colControl.Top
                        c_objField.Left = c_colControl.Left
                        c_objField.Width = c_colControl.Width
                        c_objField.Height = c_colControl.Height
                        c_objField.Font = c_colControl.Font
                        ' The name is passed as the key, so field names, grid names, MAINTAB and
                        ' DETAILSTATUS should not repeat within one package.
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)

                    Case "T"
                        ' c_tabRF is a nested TabControl listed in arrFieldProp. The main
                        ' tabReference is separate and is added later as MAINTAB.
                        c_tabRF = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_tabRF.Tag, 0)
                        ' The selected tab is passed 1-based. For example, the first page gives 1.
                        c_objField.Value = c_tabRF.SelectedIndex + 1
                        c_objField.FieldType = arrFieldProp(c_tabRF.Tag, 1)
                        ' PreviousTab is also shifted to 1-based.
                        c_objField.PreviousTab = v_intPreviousTab + 1
                        ' Unlike other field kinds, a nested tab's Enabled comes from the control,
                        ' not from column 30, though the write-back still stores the host's value
                        ' in column 30.
                        c_objField.Enabled = c_tabRF.Enabled
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_tabRF.BackColor
                        c_objField.BackColor = c_tabRF.BackColor
                        c_objField.SetFocus = False
                        ' The per-page enabled list is created once with all pages True and stored
                        ' in column 48. Later calls hand back the stored list, so host settings
                        ' persist between calls.
                        If IsNothing(arrFieldProp(c_intIndex, 48)) Then
                            ' The list gets one flag per page as counted when it is first built.
                            ' For example, a tab with 3 pages gets 3 True flags, and a page added
                            ' later gets no entry.
                            For c_intItem = 0 To c_tabRF.TabPages.Count - 1
                                c_clsBoolean = New clsBoolean
                                c_clsBoolean.Value = True
                                c_objField.TabEnabled.Add(c_clsBoolean)
                            Next c_intItem
                            ' Column 48 now keeps this list, so every later call takes the Else
                            ' branch and reuses it.
                            arrFieldProp(c_intIndex, 48) = c_objField.TabEnabled
                        Else
                            c_objField.TabEnabled = arrFieldProp(c_intIndex, 48)
                        End If
                        ' The visible list follows the same rule as the enabled list, stored in
                        ' column 49.
                        If IsNothing(arrFieldProp(c_intIndex, 49)) Then
                            For c_intItem = 0 To c_tabRF.TabPages.Count - 1
                                c_clsBoolean = New clsBoolean
                                c_clsBoolean.Value = True
                                c_objField.TabVisible.Add(c_clsBoolean)
                            Next c_intItem
                            arrFieldProp(c_intIndex, 49) = c_objField.TabVisible
                        Else
                            c_objField.TabVisible = arrFieldProp(c_intIndex, 49)
                        End If
                        ' Captions are rebuilt from the live page text on every call. The
                        ' write-back reads them 1-based by page position, so the list must keep
                        ' one entry per page.
                        For c_intItem = 0 To c_tabRF.TabPages.Count - 1
                            c_clsCaption = New clsCaption
                            c_clsCaption.Value = c_tabRF.TabPages(c_intItem).Text
                            c_objField.TabCaption.Add(c_clsCaption)
                        Next

                        c_objField.Visible = c_tabRF.Visible Or arrFieldProp(c_tabRF.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_tabRF.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_tabRF.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Font = c_tabRF.Font
                        ' Tabs carries the page count, which equals the number of captions just
                        ' added.
                        c_objField.Tabs = c_tabRF.TabPages.Count()
                        c_objField.Top = c_tabRF.Top
                        c_objField.Left = c_tabRF.Left
                        c_objField.Width = c_tabRF.Width
                        c_objField.Height = c_tabRF.Height
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)

                    Case "C"
                        ' Column 9 = "Y" marks a lookup control. Otherwise the same kind letter
                        ' holds a plain text box, handled in the Else branch.
                        If arrFieldProp(c_intIndex, 9) = "Y" Then
                            c_lkpPopUp = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_lkpPopUp.Tag, 0)
                            ' A lookup sends its selected Value. On return the "C" lookup has its
                            ' value assigned while strActivity reads LOAD.
                            c_objField.Value = c_lkpPopUp.Value
                            c_objField.FieldType = arrFieldProp(c_lkpPopUp.Tag, 1)
                            ' Enabled requires column 15 to be "Y" and column 30 to be true. When
                            ' column 4 is "A", the field is enabled only during ADD or LOAD. For
                            ' example, column 4 "A" during EDIT gives a disabled field. The
                            ' operands use And, so all of them are evaluated.
                            c_objField.Enabled = arrFieldProp(c_lkpPopUp.Tag, 15) = "Y" And arrFieldProp(c_lkpPopUp.Tag, 30) And (arrFieldProp(c_lkpPopUp.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                            c_objField.Changed = False
                            ' ForeColor is sent for lookups, text, date and numeric boxes, "B"
                            ' checkboxes, labels and grids, but not for "F", "T", "M", "P", "U",
                            ' "O", "H" or "Z" entries.
                            c_objField.ForeColor = c_lkpPopUp.ForeColor
                            c_objField.ColColor = c_lkpPopUp.BackColor
                            c_objField.BackColor = c_lkpPopUp.BackColor
                            c_objField.SetFocus = False
                            c_objField.Visible = c_lkpPopUp.Visible Or arrFieldProp(c_lkpPopUp.Tag, 18) = "Y"
                            ' Column 45 holds the field's caption control when there is one.
                            ' Without it, Label keeps its SWField default, and that default is
                            ' what ReSetLabel receives on return.
                            If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                                c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                            End If
                            c_objField.Container_Col_ID = arrFieldProp(c_lkpPopUp.Tag, 38)
                            c_objField.Container_Tab = arrFieldProp(c_lkpPopUp.Tag, 39)
                            c_objField.ContainerChanged = False
                            c_objField.Font = c_lkpPopUp.Font
                            c_objField.Top = c_lkpPopUp.Top
                            c_objField.Left = c_lkpPopUp.Left
                            c_objField.Width = c_lkpPopUp.Width
                            c_objField.Height = c_lkpPopUp.Height
                            ' Lookup is a copy of the definitions with 3 columns per row. Column 0
                            ' comes from definition column 0, column 2 from definition column 3,
                            ' and column 1 starts as Nothing. The host puts a value in column 1 to
                            ' pass it back; on return, that value is written into definition
                            ' column 7.
                            c_intTo = UBound(c_lkpPopUp.arrDefinitions)
                            ' The bounds are upper bounds, so this gives rows 0 to c_intTo and 3
                            ' columns.
                            c_varstr = New Object(c_intTo, 2) {}
                            ' One output row per definition row, in the same order. The write-back
                            ' still matches rows by column 0, not by position.
                            For c_intItem = 0 To c_intTo
                                c_varstr(c_intItem, 0) = c_lkpPopUp.arrDefinitions(c_intItem, 0)
                                c_varstr(c_intItem, 2) = c_lkpPopUp.arrDefinitions(c_intItem, 3)
                                c_varstr(c_intItem, 1) = Nothing
                            Next c_intItem
                            c_objField.Lookup = c_varstr
                            c_objField.DefWhereClause = c_lkpPopUp.DefWhereClause
                            c_objField.ComboData = Nothing
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        Else
                            ' The plain branch treats the control as a clsTextBox and reports its
                            ' Text as the value.
                            c_txtNP = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_txtNP.Tag, 0)
                            c_objField.Value = c_txtNP.Text
                            c_objField.FieldType = arrFieldProp(c_txtNP.Tag, 1)
                            c_objField.Enabled = arrFieldProp(c_txtNP.Tag, 15) = "Y" And arrFieldProp(c_txtNP.Tag, 30) And (arrFieldProp(c_txtNP.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                            c_objField.Lookup = Nothing
                            c_objField.Changed = False
                            c_objField.ColColor = c_txtNP.BackColor
                            c_objField.BackColor = c_txtNP.BackColor
                            c_objField.ForeColor = c_txtNP.ForeColor
                            c_objField.SetFocus = False
                            c_objField.Visible = c_txtNP.Visible Or arrFieldProp(c_txtNP.Tag, 18) = "Y"
                            If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                                c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                            End If
                            ' CursorPosition and an empty Value2Insert let the host insert text at
                            ' the caret. A non-empty Value2Insert on return is placed at
                            ' CursorPosition and the box takes focus.
                            c_objField.CursorPosition = c_txtNP.SelStart
                            c_objField.Value2Insert = ""
                            c_objField.Container_Col_ID = arrFieldProp(c_txtNP.Tag, 38)
                            c_objField.Container_Tab = arrFieldProp(c_txtNP.Tag, 39)
                            c_objField.ContainerChanged = False
                            c_objField.Top = c_txtNP.Top
                            c_objField.Left = c_txtNP.Left
                            c_objField.Width = c_txtNP.Width
                            c_objField.Height = c_txtNP.Height
                            c_objField.Font = c_txtNP.Font
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        End If
                    Case "D"
                        ' The date box's Value is sent as is. On return it is compared with the
                        ' host value by <> before RefreshControls is considered.
                        c_dtcDateTime = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_dtcDateTime.Tag, 0)
                        c_objField.Value = c_dtcDateTime.Value
                        c_objField.FieldType = arrFieldProp(c_dtcDateTime.Tag, 1)
                        c_objField.Enabled = arrFieldProp(c_dtcDateTime.Tag, 15) = "Y" And arrFieldProp(c_dtcDateTime.Tag, 30) And (arrFieldProp(c_dtcDateTime.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_dtcDateTime.BackColor
                        c_objField.BackColor = c_dtcDateTime.BackColor
                        c_objField.ForeColor = c_dtcDateTime.ForeColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_dtcDateTime.Visible Or arrFieldProp(c_dtcDateTime.Tag, 18) = "Y"
                        If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                            c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                        End If
                        c_objField.Container_Col_ID = arrFieldProp(c_dtcDateTime.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_dtcDateTime.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_dtcDateTime.Top
                        c_objField.Left = c_dtcDateTime.Left
                        c_objField.Width = c_dtcDateTime.Width
                        c_objField.Height = c_dtcDateTime.Height
                        c_objField.Font = c_dtcDateTime.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)

                    Case "N", "S", "A"
                        ' The lookup branch repeats the "C" lookup build step for step. Only the
                        ' non-lookup branch differs, because it uses a numeric box.
                        If arrFieldProp(c_intIndex, 9) = "Y" Then
                            c_lkpPopUp = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_lkpPopUp.Tag, 0)
                            c_objField.Value = c_lkpPopUp.Value
                            c_objField.FieldType = arrFieldProp(c_lkpPopUp.Tag, 1)
                            c_objField.Enabled = arrFieldProp(c_lkpPopUp.Tag, 15) = "Y" And arrFieldProp(c_lkpPopUp.Tag, 30) And (arrFieldProp(c_lkpPopUp.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                            c_objField.Changed = False
                            c_objField.ForeColor = c_lkpPopUp.ForeColor
                            c_objField.ColColor = c_lkpPopUp.BackColor
                            c_objField.BackColor = c_lkpPopUp.BackColor
                            c_objField.SetFocus = False
                            c_objField.Visible = c_lkpPopUp.Visible Or arrFieldProp(c_lkpPopUp.Tag, 18) = "Y"
                            If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                                c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                            End If
                            c_objField.Container_Col_ID = arrFieldProp(c_lkpPopUp.Tag, 38)
                            c_objField.Container_Tab = arrFieldProp(c_lkpPopUp.Tag, 39)
                            c_objField.ContainerChanged = False
                            c_objField.Font = c_lkpPopUp.Font
                            c_objField.Top = c_lkpPopUp.Top
                            c_objField.Left = c_lkpPopUp.Left
                            c_objField.Width = c_lkpPopUp.Width
                            c_objField.Height = c_lkpPopUp.Height
                            c_intTo = UBound(c_lkpPopUp.arrDefinitions)
                            c_varstr = New Object(c_intTo, 2) {}
                            For c_intItem = 0 To c_intTo
                                c_varstr(c_intItem, 0) = c_lkpPopUp.arrDefinitions(c_intItem, 0)
                                c_varstr(c_intItem, 2) = c_lkpPopUp.arrDefinitions(c_intItem, 3)
                                c_varstr(c_intItem, 1) = Nothing
                            Next c_intItem
                            c_objField.Lookup = c_varstr

                            c_objField.DefWhereClause = c_lkpPopUp.DefWhereClause
                            c_objField.ComboData = Nothing
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        Else
                            ' Non-lookup "N", "S" and "A" rows hold a ctlDoubleBox, and its Value,
                            ' not its Text, is sent.
                            c_txtbNP = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_txtbNP.Tag, 0)
                            c_objField.Value = c_txtbNP.Value
                            c_objField.FieldType = arrFieldProp(c_txtbNP.Tag, 1)
                            c_objField.Enabled = arrFieldProp(c_txtbNP.Tag, 15) = "Y" And arrFieldProp(c_txtbNP.Tag, 30) And (arrFieldProp(c_txtbNP.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                            c_objField.Lookup = Nothing
                            c_objField.Changed = False
                            c_objField.ColColor = c_txtbNP.BackColor
                            c_objField.BackColor = c_txtbNP.BackColor
                            c_objField.ForeColor = c_txtbNP.ForeColor
                            c_objField.SetFocus = False
                            c_objField.Visible = c_txtbNP.Visible Or arrFieldProp(c_txtbNP.Tag, 18) = "Y"
                            If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                                c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                            End If
                            c_objField.Container_Col_ID = arrFieldProp(c_txtbNP.Tag, 38)
                            c_objField.Container_Tab = arrFieldProp(c_txtbNP.Tag, 39)
                            c_objField.ContainerChanged = False
                            c_objField.Top = c_txtbNP.Top
                            c_objField.Left = c_txtbNP.Left
                            c_objField.Width = c_txtbNP.Width
                            c_objField.Height = c_txtbNP.Height
                            c_objField.Font = c_txtbNP.Font
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        End If
                    Case "B"
                        ' "B" checkboxes send either a Boolean or "Y"/"N", depending on column 28.
                        c_chkCheck = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_chkCheck.Tag, 0)
                        ' Column 28 = "Y" sends a Boolean value, otherwise "Y" or "N". The
                        ' write-back reads the same column, so the host must return the same kind
                        ' it received.
                        If arrFieldProp(c_chkCheck.Tag, 28) = "Y" Then
                            c_objField.Value = c_chkCheck.Checked
                        Else
                            c_objField.Value = IIf(c_chkCheck.Checked, "Y", "N")
                        End If
                        c_objField.FieldType = arrFieldProp(c_chkCheck.Tag, 1)
                        c_objField.Enabled = arrFieldProp(c_chkCheck.Tag, 15) = "Y" And arrFieldProp(c_chkCheck.Tag, 30) And (arrFieldProp(c_chkCheck.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_chkCheck.BackColor
                        c_objField.BackColor = c_chkCheck.BackColor
                        c_objField.ForeColor = c_chkCheck.ForeColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_chkCheck.Visible Or arrFieldProp(c_chkCheck.Tag, 18) = "Y"
                        ' The checkbox's own Text is its label, not a column 45 caption, and on
                        ' return Label goes straight back into Text.
                        c_objField.Label = c_chkCheck.Text
                        c_objField.Container_Col_ID = arrFieldProp(c_chkCheck.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_chkCheck.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_chkCheck.Top
                        c_objField.Left = c_chkCheck.Left
                        c_objField.Width = c_chkCheck.Width
                        c_objField.Height = c_chkCheck.Height
                        c_objField.Font = c_chkCheck.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)
                    Case "M"
                        ' Memo entries carry the same CursorPosition and Value2Insert pair as
                        ' plain text boxes, so the host can insert at the caret.
                        c_txt = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_txt.Tag, 0)
                        c_objField.Value = c_txt.Text
                        c_objField.FieldType = arrFieldProp(c_txt.Tag, 1)
                        c_objField.Enabled = arrFieldProp(c_txt.Tag, 15) = "Y" And arrFieldProp(c_txt.Tag, 30) And (arrFieldProp(c_txt.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_txt.BackColor
                        c_objField.BackColor = c_txt.BackColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_txt.Visible Or arrFieldProp(c_txt.Tag, 18) = "Y"
                        If Not IsNothing(arrFieldProp(c_intIndex, 45)) Then
                            c_objField.Label = arrFieldProp(c_intIndex, 45).Text
                        End If
                        c_objField.CursorPosition = c_txt.SelStart
                        c_objField.Value2Insert = ""
                        c_objField.Container_Col_ID = arrFieldProp(c_txt.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_txt.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_txt.Top
                        c_objField.Left = c_txt.Left
                        c_objField.Width = c_txt.Width
                        c_objField.Height = c_txt.Height
                        c_objField.Font = c_txt.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)

                    Case "P"
                        ' Pictures send no Value, colours or font, only enabled state, visibility,
                        ' container columns and layout.
                        c_pic = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_pic.Tag, 0)
                        c_objField.Enabled = arrFieldProp(c_pic.Tag, 15) = "Y" And arrFieldProp(c_pic.Tag, 30) And (arrFieldProp(c_pic.Tag, 4) <> "A" Or (strActivity = "ADD") Or (strActivity = "LOAD"))
                        c_objField.FieldType = arrFieldProp(c_pic.Tag, 1)
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.SetFocus = False
                        c_objField.Visible = c_pic.Visible Or arrFieldProp(c_pic.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_pic.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_pic.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_pic.Top
                        c_objField.Left = c_pic.Left
                        c_objField.Width = c_pic.Width
                        c_objField.Height = c_pic.Height
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)

                    Case "L"
                        c_lbl = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_lbl.Tag, 0)
                        ' A label's Text is its value. On return the same value also decides the
                        ' label's alignment.
                        c_objField.Value = c_lbl.Text
                        c_objField.FieldType = arrFieldProp(c_lbl.Tag, 1)
                        ' Labels are always reported as disabled.
                        c_objField.Enabled = False
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_lbl.BackColor
                        c_objField.BackColor = c_lbl.BackColor
                        c_objField.ForeColor = c_lbl.ForeColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_lbl.Visible Or arrFieldProp(c_lbl.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_lbl.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_lbl.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_lbl.Top
                        c_objField.Left = c_lbl.Left
                        c_objField.Width = c_lbl.Width
                        c_objField.Height = c_lbl.Height
                        c_objField.Font = c_lbl.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)
                    Case "U"
                        ' NC(column 43) = 0 means a form button, and anything else means a
                        ' toolstrip item. Toolstrip items carry no colour, font, position or
                        ' container in the package.
                        If NC(arrFieldProp(c_intIndex, 43)) = 0 Then
                            c_GridButton = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_GridButton.Tag, 0)
                            ' A button's caption is sent as its value, and a returned Value is
                            ' written back into the caption.
                            c_objField.Value = c_GridButton.Text
                            ' Buttons, option buttons, "H" checkboxes and "Z" boxes ignore column
                            ' 4 and the current activity when deciding Enabled.
                            c_objField.Enabled = arrFieldProp(c_GridButton.Tag, 15) = "Y" And arrFieldProp(c_GridButton.Tag, 30)
                            c_objField.FieldType = arrFieldProp(c_GridButton.Tag, 1)
                            c_objField.Lookup = Nothing
                            c_objField.Changed = False
                            c_objField.ColColor = c_GridButton.BackColor
                            c_objField.BackColor = c_GridButton.BackColor
                            c_objField.SetFocus = False
                            c_objField.Visible = c_GridButton.Visible Or arrFieldProp(c_GridButton.Tag, 18) = "Y"
                            c_objField.Container_Col_ID = arrFieldProp(c_GridButton.Tag, 38)
                            c_objField.Container_Tab = arrFieldProp(c_GridButton.Tag, 39)
                            c_objField.ContainerChanged = False
                            c_objField.Top = c_GridButton.Top
                            c_objField.Left = c_GridButton.Left
                            c_objField.Width = c_GridButton.Width
                            c_objField.Height = c_GridButton.Height
                            c_objField.Font = c_GridButton.Font
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        Else
                            c_tbrBtn = arrFieldProp(c_intIndex, 44)
                            c_objField = New SWField
                            c_objField.Index = c_intIndex
                            c_objField.Name = arrFieldProp(c_tbrBtn.Tag, 0)
                            c_objField.Value = c_tbrBtn.Text
                            c_objField.Enabled = arrFieldProp(c_tbrBtn.Tag, 15) = "Y" And arrFieldProp(c_tbrBtn.Tag, 30)
                            c_objField.FieldType = arrFieldProp(c_tbrBtn.Tag, 1)
                            c_objField.Lookup = Nothing
                            c_objField.Changed = False
                            c_objField.SetFocus = False
                            c_objField.Visible = c_tbrBtn.Visible Or arrFieldProp(c_tbrBtn.Tag, 18) = "Y"
                            c_colForm3.Fields.Add(c_objField, c_objField.Name)
                        End If
                    Case "O"
                        c_radioButton = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_radioButton.Tag, 0)
                        ' An option button sends its Checked state as a Boolean.
                        c_objField.Value = c_radioButton.Checked
                        c_objField.Enabled = arrFieldProp(c_radioButton.Tag, 15) = "Y" And arrFieldProp(c_radioButton.Tag, 30)
                        c_objField.FieldType = arrFieldProp(c_radioButton.Tag, 1)
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_radioButton.BackColor
                        c_objField.BackColor = c_radioButton.BackColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_radioButton.Visible Or arrFieldProp(c_radioButton.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_radioButton.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_radioButton.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_radioButton.Top
                        c_objField.Left = c_radioButton.Left
                        c_objField.Width = c_radioButton.Width
                        c_objField.Height = c_radioButton.Height
                        c_objField.Font = c_radioButton.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)
                    Case "H"
                        c_chkCheck = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_chkCheck.Tag, 0)
                        ' An "H" checkbox always sends its Checked Boolean. Column 28 does not
                        ' apply here as it does for "B" boxes.
                        c_objField.Value = c_chkCheck.Checked
                        c_objField.Enabled = arrFieldProp(c_chkCheck.Tag, 15) = "Y" And arrFieldProp(c_chkCheck.Tag, 30)
                        c_objField.FieldType = arrFieldProp(c_chkCheck.Tag, 1)
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_chkCheck.BackColor
                        c_objField.BackColor = c_chkCheck.BackColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_chkCheck.Visible Or arrFieldProp(c_chkCheck.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_chkCheck.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_chkCheck.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_chkCheck.Top
                        c_objField.Left = c_chkCheck.Left
                        c_objField.Width = c_chkCheck.Width
                        c_objField.Height = c_chkCheck.Height
                        c_objField.Font = c_chkCheck.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)
                    Case "Z"
                        c_txtNP = arrFieldProp(c_intIndex, 44)
                        c_objField = New SWField
                        c_objField.Index = c_intIndex
                        c_objField.Name = arrFieldProp(c_txtNP.Tag, 0)
                        ' A "Z" box sends its Text. On return its Alignment is chosen from whether
                        ' the value is numeric.
                        c_objField.Value = c_txtNP.Text
                        c_objField.Enabled = arrFieldProp(c_txtNP.Tag, 15) = "Y" And arrFieldProp(c_txtNP.Tag, 30)
                        c_objField.FieldType = arrFieldProp(c_txtNP.Tag, 1)
                        c_objField.Lookup = Nothing
                        c_objField.Changed = False
                        c_objField.ColColor = c_txtNP.BackColor
                        c_objField.BackColor = c_txtNP.BackColor
                        c_objField.SetFocus = False
                        c_objField.Visible = c_txtNP.Visible Or arrFieldProp(c_txtNP.Tag, 18) = "Y"
                        c_objField.Container_Col_ID = arrFieldProp(c_txtNP.Tag, 38)
                        c_objField.Container_Tab = arrFieldProp(c_txtNP.Tag, 39)
                        c_objField.ContainerChanged = False
                        c_objField.Top = c_txtNP.Top
                        c_objField.Left = c_txtNP.Left
                        c_objField.Width = c_txtNP.Width
                        c_objField.Height = c_txtNP.Height
                        c_objField.Font = c_txtNP.Font
                        c_colForm3.Fields.Add(c_objField, c_objField.Name)
                End Select
            End If
        Next c_intIndex

        ' arrGridProp is Nothing when the screen has no grids. Then no grid entries are added, and
        ' the write-back skips its grid match entirely.
        If Not IsNothing(arrGridProp) Then
            ' c_intRows is reused here. The field-row bound is no longer needed once the field
            ' loop has finished.
            c_intRows = UBound(arrGridProp)
            For c_intIndex = 0 To c_intRows
                ' Column 13 holds the grid, and column 4 holds its name, trimmed here. The grid
                ' name is compared untrimmed when changes come back, so column 4 must not carry
                ' padding.
                c_datagridview = arrGridProp(c_intIndex, 13)
                c_objField = New SWField
                ' Index here is the arrGridProp row, so grid entries pass the same Index >= 0 test
                ' in the write-back as field entries do.
                c_objField.Index = c_intIndex
                c_objField.Name = Trim(arrGridProp(c_intIndex, 4))
                c_objField.Value = vbNullString
                ' When a row is selected, c_gridrow is filled, and its Tag becomes the value. With
                ' no selection, the value stays an empty string.
                If IsSelectedData(c_datagridview, c_gridrow) Then
                    c_objField.Value = c_gridrow.Tag
                End If
                ' Grids are always sent as enabled. The host's Enabled is still applied to the
                ' grid on return.
                c_objField.Enabled = True
                c_objField.Lookup = Nothing
                c_objField.Changed = False
                c_objField.ColColor = c_datagridview.BackColor
                c_objField.BackColor = c_datagridview.BackColor
                c_objField.ForeColor = c_datagridview.ForeColor
                ' Column 0 = "Y" makes the grid read-only and turns off add, delete, edit and
                ' replicate. Column 5 blocks add and replicate, 6 blocks replicate, 7 blocks
                ' delete, and 8 blocks print. For example, column 5 "Y" with column 0 "N" allows
                ' edit and delete only.
                c_objField.GridAddEnabled = arrGridProp(c_intIndex, 5) <> "Y" And arrGridProp(c_intIndex, 0) <> "Y"
                c_objField.GridDeleteEnabled = arrGridProp(c_intIndex, 7) <> "Y" And arrGridProp(c_intIndex, 0) <> "Y"
                c_objField.GridEditEnabled = arrGridProp(c_intIndex, 0) <> "Y"
                c_objField.GridReplicateEnabled = arrGridProp(c_intIndex, 6) <> "Y" And arrGridProp(c_intIndex, 5) <> "Y" And arrGridProp(c_intIndex, 0) <> "Y"
                ' Print ignores column 0, so a read-only grid still reports printing as allowed
                ' unless column 8 is "Y".
                c_objField.GridPrintEnabled = arrGridProp(c_intIndex, 8) <> "Y"
                c_objField.SetFocus = False
                ' A grid's Visible comes from column 12, not from the control, and column 12 is
                ' rewritten from the host's value on return.
                c_objField.Visible = arrGridProp(c_intIndex, 12) = "Y"
                c_objField.Top = c_datagridview.Top
                c_objField.Left = c_datagridview.Left
                c_objField.Width = c_datagridview.Width
                c_objField.Height = c_datagridview.Height
                c_objField.Font = c_datagridview.Font
                c_colForm3.Fields.Add(c_objField, c_objField.Name)
            Next c_intIndex

        End If



        ' MAINTAB does not come from arrFieldProp, so its Index is left at the SWField default.
        c_objField = New SWField
        c_objField.Name = "MAINTAB"
        ' The main tab's selected page is sent 1-based, as for nested tabs. For example,
        ' SelectedIndex 2 gives 3.
        c_objField.Value = tabReference.SelectedIndex + 1
        ' MAINTAB and DETAILSTATUS are always sent disabled, and the write-back never applies
        ' Enabled to either of them.
        c_objField.Enabled = False
        c_objField.Lookup = Nothing
        c_objField.Changed = False
        c_objField.ColColor = tabReference.BackColor
        c_objField.BackColor = tabReference.BackColor
        c_objField.SetFocus = False
        ' The main tab's enabled and visible lists are created once with all pages True and kept
        ' in m_colTabsEnabled and m_colTabsVisible.
        If IsNothing(m_colTabsEnabled) Then
            For c_intItem = 0 To tabReference.TabPages.Count - 1
                c_clsBoolean = New clsBoolean
                c_clsBoolean.Value = True
                c_objField.TabEnabled.Add(c_clsBoolean)
            Next c_intItem
            m_colTabsEnabled = c_objField.TabEnabled
        Else
            c_objField.TabEnabled = m_colTabsEnabled
        End If
        If IsNothing(m_colTabsVisible) Then
            For c_intItem = 0 To tabReference.TabPages.Count - 1
                c_clsBoolean = New clsBoolean
                c_clsBoolean.Value = True
                c_objField.TabVisible.Add(c_clsBoolean)
            Next c_intItem
            m_colTabsVisible = c_objField.TabVisible
        Else
            c_objField.TabVisible = m_colTabsVisible
        End If


        ' MAINTAB is always reported as visible, and its position and size are not sent.
        c_objField.Visible = True
        c_objField.Font = tabReference.Font
        c_colForm3.Fields.Add(c_objField, c_objField.Name)

        c_objField = New SWField
        ' DETAILSTATUS carries the status label's text. Here ColColor holds the label's ForeColor
        ' instead of a BackColor, and on return it goes back into ForeColor.
        c_objField.Name = "DETAILSTATUS"
        c_objField.Value = lblDetailStatus.Text
        c_objField.Enabled = False
        c_objField.Lookup = Nothing
        c_objField.Changed = False
        c_objField.ColColor = lblDetailStatus.ForeColor
        c_objField.BackColor = lblDetailStatus.BackColor
        c_objField.SetFocus = False
        c_objField.Visible = True
        c_objField.Font = lblDetailStatus.Font
        c_colForm3.Fields.Add(c_objField, c_objField.Name)


        ' ValidInput must clear this flag to reject the input; otherwise the input counts as
        ' valid.
        c_blnValidInputHappened = True

        ' intValidType selects the single event raised for this call.
        Select Case intValidType
            ' A type with no Case raises nothing. Every entry's Changed then stays False and
            ' RefreshGrid stays False, so the write-back changes nothing apart from a view-only
            ' check.
            Case 14
                RaiseEvent LoadAfterInit(lngTableNumber, c_colForm3)

            Case 15
                ' r_arrdata is ByRef, so a FillUDFGrid handler can hand data back to the caller
                ' through it.
                RaiseEvent FillUDFGrid(lngTableNumber, strColumnName, c_colForm3, r_arrdata)

            Case 2
                RaiseEvent ButtonClick(lngTableNumber, strColumnName, c_colForm3)
            Case 0
                ' old way of handling the add and load
                RaiseEvent BeforeNew(TableNumber, c_colForm3, False)


            Case 12
                ' c_blnFound starts True, so a BeforeEdit handler that leaves it alone lets the
                ' edit go ahead. UnLoad below uses the same rule.
                c_blnFound = True
                RaiseEvent BeforeEdit(TableNumber, c_colForm3, c_blnFound)
                ' BeforeEdit can cancel the edit by clearing c_blnFound, which becomes the result.
                ValidColFields = c_blnFound

            Case 1
                ' Types 0 and 1 raise the same BeforeNew event and differ only in the Boolean
                ' passed: False for type 0 and True for type 1.
                RaiseEvent BeforeNew(TableNumber, c_colForm3, True)

            Case 4
                RaiseEvent JustAfterSave(TableNumber, c_colForm3, strActivity)

            Case 5
                RaiseEvent JustBeforeSave(TableNumber, c_colForm3, strActivity)

            Case 16                          ' 5/8/2017
                ' r_blnLock is ByRef, so whatever the JustBeforeLock handler sets reaches the
                ' caller.
                RaiseEvent JustBeforeLock(TableNumber, c_colForm3, strActivity, r_blnLock)

            Case 3
                ' An empty column name asks for a full recalculation. After a full recalculation
                ' outside ADD, the reference lookups are reset, unless the screen is exiting.
                RaiseEvent ReCalc(TableNumber, Len(strColumnName) = 0, strColumnName, c_colForm3, strActivity)
                If Not bolOK2Exit Then
                    If Len(strColumnName) = 0 And strActivity <> "ADD" Then
                        ' The reset runs before the write-back, so fields the host changed in
                        ' ReCalc are applied after it.
                        CommonRef.SetRefLookups(objRefCommonDB, intDBType, TableNumber, arrFieldProp)
                    End If
                End If

            Case 13
                RaiseEvent SWGotFocus(TableNumber, strColumnName, c_colForm3, strActivity)

            Case 8
                RaiseEvent JustBeforeCancel(TableNumber, c_colForm3, strActivity)

            Case 9

                c_blnFound = True
                RaiseEvent UnLoad(TableNumber, c_colForm3, c_blnFound)
                ' UnLoad can keep the screen open by clearing c_blnFound, which becomes the
                ' result.
                ValidColFields = c_blnFound

            Case 6, 7
                ' Type 6 passes True and type 7 passes False. ReCalc follows only when the input
                ' was accepted and the screen is not exiting.
                c_blnOK2LoadAfterInit = intValidType = 6
                RaiseEvent ValidInput(TableNumber, c_blnOK2LoadAfterInit, strColumnName, c_colForm3, c_blnValidInputHappened, strActivity)
                ValidColFields = c_blnValidInputHappened
                If c_blnValidInputHappened And Not bolOK2Exit Then
                    ' ReCalc receives the same package ValidInput has just changed, so the edits
                    ' of both handlers are applied together in one write-back.
                    RaiseEvent ReCalc(TableNumber, c_blnOK2LoadAfterInit, strColumnName, c_colForm3, strActivity)                                 '10/23/2013 -  add c_blnOK2LoadAfterInit, strColumnName,
                End If
            Case 10
                ' v_blnSpinUp is used only here and tells the SpinChange handler the direction of
                ' the spin.
                RaiseEvent SpinChange(lngTableNumber, strColumnName, c_colForm3, v_blnSpinUp)
            Case 11
                ' ExtraButtonClick is raised only while a list row is selected, and that row's Tag
                ' is passed.
                If IsSelected(grdReference, c_lvwItem, False) Then
                    RaiseEvent ExtraButtonClick(lngTableNumber, strSysRowID, strSysRowIDType, c_lvwItem.Tag, c_colForm3)
                End If
        End Select

        ' The grid is refreshed at once only when no add or edit is in progress. Otherwise the
        ' refresh waits until after the save.
        If c_colForm3.RefreshGrid Then
            If strActivity = "NOACT" Then
                Call RefreshGrid()
            Else
                RefreshGridAfterSave = True
            End If
        End If

        ' Fields is read from index 1, so it is a 1-based collection. Its order is field rows,
        ' then grids, then MAINTAB and DETAILSTATUS.
        c_intRows = c_colForm3.Fields.Count
        For c_intIndex = 1 To c_intRows
            c_objField = c_colForm3.Fields(c_intIndex)
            If c_intIndex = 90 Then
                Debug.Print("")
            End If
            ' Only fields the host flagged as Changed are applied, so a host that edits a field
            ' without setting Changed leaves the screen as it was. For grid entries, Index is a
            ' row of arrGridProp, not of arrFieldProp.
            If c_objField.Changed And c_objField.Index >= 0 Then
                If Not IsNothing(arrGridProp) Then
                    c_intGridRows = UBound(arrGridProp)
                    ' Grid entries are matched by name before the field Select. After a match,
                    ' GoTo NEXTCONTROL skips the Select, because the grid's Index would otherwise
                    ' be read as an arrFieldProp row. Grid names should therefore not also appear
                    ' in column 0 of arrFieldProp.
                    For c_intGrid = 0 To c_intGridRows

                        c_datagridview = arrGridProp(c_intGrid, 13)
                        If arrGridProp(c_intGrid, 4) = c_objField.Name Then
                            ' Every property the package carries for the grid is copied back,
                            ' whether or not the host touched it. A host that sets Changed must
                            ' therefore leave the rest as sent.
                            c_datagridview.Enabled = c_objField.Enabled
                            c_datagridview.BackColor = c_objField.ColColor
                            c_datagridview.BackColor = c_objField.BackColor
                            c_datagridview.ForeColor = c_objField.ForeColor
                            c_datagridview.Font = c_objField.Font
                            c_datagridview.Top = c_objField.Top
                            c_datagridview.Left = c_objField.Left
                            c_datagridview.Width = c_objField.Width
                            c_datagridview.Height = c_objField.Height
                            ' The host's flags are stored inverted: True becomes "N". The button
                            ' states below are then derived from the stored columns, not straight
                            ' from the field.
                            arrGridProp(c_intGrid, 5) = IIf(c_objField.GridAddEnabled, "N", "Y")
                            arrGridProp(c_intGrid, 7) = IIf(c_objField.GridDeleteEnabled, "N", "Y")
                            arrGridProp(c_intGrid, 0) = IIf(c_objField.GridEditEnabled, "N", "Y")
                            arrGridProp(c_intGrid, 6) = IIf(c_objField.GridReplicateEnabled, "N", "Y")
                            arrGridProp(c_intGrid, 8) = IIf(c_objField.GridPrintEnabled, "N", "Y")
                            ' Columns 14 to 18 hold the add, replicate, edit, delete and print
                            ' buttons. Their Enabled and Visible follow the same rules used when
                            ' the package was built.
                            arrGridProp(c_intGrid, 14).Enabled = arrGridProp(c_intGrid, 5) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y"
                            arrGridProp(c_intGrid, 17).Enabled = arrGridProp(c_intGrid, 7) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y"
                            arrGridProp(c_intGrid, 16).Enabled = arrGridProp(c_intGrid, 0) <> "Y"
                            arrGridProp(c_intGrid, 15).Enabled = arrGridProp(c_intGrid, 6) <> "Y" And arrGridProp(c_intGrid, 5) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y"
                            arrGridProp(c_intGrid, 18).Enabled = arrGridProp(c_intGrid, 8) <> "Y"
                            ' Column 12 records the host's visibility, so the next package's
                            ' Visible for this grid matches.
                            arrGridProp(c_intGrid, 12) = IIf(c_objField.Visible, "Y", "N")
                            c_datagridview.Visible = c_objField.Visible
                            ' A hidden grid hides all five of its buttons, whatever their column
                            ' flags say.
                            arrGridProp(c_intGrid, 14).Visible = arrGridProp(c_intGrid, 5) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y" And c_objField.Visible
                            arrGridProp(c_intGrid, 17).Visible = arrGridProp(c_intGrid, 7) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y" And c_objField.Visible
                            arrGridProp(c_intGrid, 16).Visible = arrGridProp(c_intGrid, 0) <> "Y" And c_objField.Visible
                            arrGridProp(c_intGrid, 15).Visible = arrGridProp(c_intGrid, 6) <> "Y" And arrGridProp(c_intGrid, 5) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y" And c_objField.Visible
                            arrGridProp(c_intGrid, 18).Visible = arrGridProp(c_intGrid, 8) <> "Y" And arrGridProp(c_intGrid, 0) <> "Y" And c_objField.Visible
                            ' The grid is reloaded with the host's GridSQLWhere before it is
                            ' repainted.
                            Call ScatterUDFGrid(c_intGrid, c_objField.GridSQLWhere, -1, 0)
                            c_datagridview.Refresh()
                            ' The jump lands on the label at the end of the loop body, so the
                            ' MAINTAB and DETAILSTATUS name checks are also skipped for this
                            ' entry.
                            GoTo NEXTCONTROL

                        End If

                    Next c_intGrid
                End If
                ' Field entries are sent through the same column 1 letter used to build them, read
                ' through the entry's Index.
                Select Case arrFieldProp(c_objField.Index, 1)
                    Case "F"
                        c_colControl = arrFieldProp(c_objField.Index, 44)
                        ' As with grids, every property is copied back, not only those the host
                        ' edited. Each changed entry therefore overwrites the control's whole
                        ' state with the package's copy.
                        c_colControl.Enabled = c_objField.Enabled
                        ' Column 30 is updated along with the control, so the next package reports
                        ' the host's choice. Columns 18, 38 and 39 are kept in step the same way.
                        arrFieldProp(c_colControl.Tag, 30) = c_objField.Enabled
                        c_colControl.BackColor = c_objField.ColColor
                        c_colControl.BackColor = c_objField.BackColor
                        arrFieldProp(c_colControl.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_colControl.Visible = c_objField.Visible
                        ' For "F" rows the returned Label becomes the control's Text, matching how
                        ' it was sent.
                        c_colControl.Text = c_objField.Label
                        c_colControl.Font = c_objField.Font
                        c_colControl.Top = c_objField.Top
                        c_colControl.Left = c_objField.Left
                        c_colControl.Width = c_objField.Width
                        c_colControl.Height = c_objField.Height
                        arrFieldProp(c_colControl.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_colControl.Tag, 39) = c_objField.Container_Tab

                    Case "T"
                        c_tabRF = arrFieldProp(c_objField.Index, 44)
                        c_tabRF.Enabled = c_objField.Enabled
                        arrFieldProp(c_tabRF.Tag, 30) = c_objField.Enabled
                        c_tabRF.BackColor = c_objField.ColColor
                        c_tabRF.BackColor = c_objField.BackColor
                        arrFieldProp(c_tabRF.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_tabRF.Visible = c_objField.Visible
                        c_tabRF.Font = c_objField.Font
                        ' The loop runs over the pages the control has now. For example, with 3
                        ' pages captions 1 to 3 are read, so the host's list must keep at least
                        ' that many.
                        For c_intItem = 0 To c_tabRF.TabPages.Count - 1
                            c_tabPage = c_tabRF.TabPages(c_intItem)
                            ' Captions are read 1-based by page position.
                            c_tabPage.Text = c_objField.TabCaption(c_intItem + 1).Value
                        Next
                        ' The host's lists are stored back in columns 48 and 49 for the next call.
                        arrFieldProp(c_tabRF.Tag, 48) = c_objField.TabEnabled
                        arrFieldProp(c_tabRF.Tag, 49) = c_objField.TabVisible

                        ' A page is selected only when the 1-based value does not exceed the page
                        ' count.
                        If c_objField.Value <= c_tabRF.TabPages.Count Then
                            ' For example, Value 4 on a three-page tab skips this line, and the
                            ' current page stays selected.
                            c_tabRF.SelectedIndex = c_objField.Value - 1
                        End If
                        c_tabRF.Top = c_objField.Top
                        c_tabRF.Left = c_objField.Left
                        c_tabRF.Width = c_objField.Width
                        c_tabRF.Height = c_objField.Height
                        arrFieldProp(c_tabRF.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_tabRF.Tag, 39) = c_objField.Container_Tab

                    Case "C"
                        If arrFieldProp(c_objField.Index, 9) = "Y" Then
                            c_lkpPopUp = arrFieldProp(c_objField.Index, 44)
                            ' With no add or edit in progress (NOACT), a host change to the value
                            ' first goes through RefreshControls. If that returns False, the
                            ' reference is cancelled and the function exits at once. Fields after
                            ' this one keep their old state, and the return value is whatever was
                            ' set before.
                            If (strActivity = "NOACT") And c_lkpPopUp.Value <> c_objField.Value Then
                                If Not RefreshControls() Then
                                    CancelReference(True)
                                    Exit Function
                                End If
                            End If
                            ' c_varstr now holds the Lookup array as the host returned it. Rows
                            ' whose column 1 is still Nothing are passed over.
                            c_varstr = c_objField.Lookup
                            c_intTo = UBound(c_varstr)
                            For c_intItem = 0 To c_intTo
                                If Not IsNothing(c_varstr(c_intItem, 1)) Then
                                    c_varLookup = c_lkpPopUp.arrDefinitions
                                    c_blnFound = False
                                    c_intFrom = UBound(c_varLookup)
                                    For c_intCol = 0 To c_intFrom
                                        ' For example, a returned row with column 0 "KEY" and
                                        ' column 1 7 puts 7 into column 7 of each definition row
                                        ' whose column 0 is "KEY".
                                        If c_varstr(c_intItem, 0) = c_varLookup(c_intCol, 0) Then
                                            ' A refresh is needed only when column 7 was empty or
                                            ' held a different value. For example, column 7
                                            ' holding 5 and the host sending 5 causes no refresh,
                                            ' but the value is still written.
                                            If IsNothing(c_varLookup(c_intCol, 7)) Or c_varLookup(c_intCol, 7) <> c_varstr(c_intItem, 1) Then
                                                c_blnFound = True
                                            End If
                                            ' Every definition row whose column 0 matches gets the
                                            ' new value, not just the first one.
                                            c_varLookup(c_intCol, 7) = c_varstr(c_intItem, 1)
                                        End If
                                    Next c_intCol
                                    ' The definitions are assigned back, and the lookup refreshed,
                                    ' once for each returned value that changed something. Several
                                    ' changed values therefore mean several refreshes.
                                    If c_blnFound Then
                                        c_lkpPopUp.arrDefinitions = c_varLookup
                                        c_strActivity = strActivity
                                        ' strActivity is switched to LOAD only around the lookup
                                        ' refresh and then restored. Any handler that reads
                                        ' strActivity during the refresh sees LOAD. There is no
                                        ' error handling here, so keep each save, set and restore
                                        ' sequence together.
                                        strActivity = "LOAD"
                                        c_lkpPopUp.Refresh()
                                        strActivity = c_strActivity
                                    End If

                                End If
                            Next c_intItem
                            ' Combo data replaces the list only when the host returns an array,
                            ' and the lookup is then refreshed as a load.
                            If Not IsNothing(c_objField.ComboData) Then
                                ' A ComboData that is neither Nothing nor an array is ignored, and
                                ' the lookup keeps its current list.
                                If IsArray(c_objField.ComboData) Then
                                    c_lkpPopUp.ComboData = c_objField.ComboData
                                    c_strActivity = strActivity
                                    strActivity = "LOAD"
                                    c_lkpPopUp.Refresh()
                                    strActivity = c_strActivity
                                End If
                            End If

                            c_strActivity = strActivity
                            strActivity = "LOAD"
                            ' The value is set after any definition and combo refreshes, so the
                            ' new list is in place before it is assigned.
                            c_lkpPopUp.Value = c_objField.Value
                            strActivity = c_strActivity
                            c_lkpPopUp.Enabled = c_objField.Enabled
                            arrFieldProp(c_lkpPopUp.Tag, 30) = c_objField.Enabled
                            c_lkpPopUp.ForeColor = c_objField.ForeColor
                            c_lkpPopUp.BackColor = c_objField.ColColor
                            c_lkpPopUp.BackColor = c_objField.BackColor
                            arrFieldProp(c_lkpPopUp.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_lkpPopUp.Visible = c_objField.Visible
                            ' ReSetLabel receives the row, the new visibility and the label text.
                            ' Lookups, text, date, numeric and memo fields use it, while "F" and
                            ' "B" rows write their own Text.
                            ReSetLabel(c_lkpPopUp.Tag, c_objField.Visible, c_objField.Label)
                            c_lkpPopUp.Font = c_objField.Font
                            c_lkpPopUp.Top = c_objField.Top
                            c_lkpPopUp.Left = c_objField.Left
                            c_lkpPopUp.Width = c_objField.Width
                            c_lkpPopUp.Height = c_objField.Height
                            arrFieldProp(c_lkpPopUp.Tag, 38) = c_objField.Container_Col_ID
                            arrFieldProp(c_lkpPopUp.Tag, 39) = c_objField.Container_Tab
                            ' The lookup is refreshed only when the host changed the where clause.
                            If c_lkpPopUp.DefWhereClause <> c_objField.DefWhereClause Then
                                c_lkpPopUp.DefWhereClause = c_objField.DefWhereClause
                                c_strActivity = strActivity
                                strActivity = "LOAD"
                                c_lkpPopUp.Refresh()
                                strActivity = c_strActivity
                            End If
                            ' this will be true only when there is a duplicate key value and the form is to be turned back on
                            Call RefFieldsCheck(arrFieldProp(c_lkpPopUp.Tag, 0), arrFieldProp(c_lkpPopUp.Tag, 1), c_lkpPopUp.Value)
                            ' Focus moves only to a control that is both enabled and visible after
                            ' the write-back, so a host that hides or disables the field gets no
                            ' focus change.
                            If c_objField.SetFocus Then
                                If c_lkpPopUp.Enabled And c_lkpPopUp.Visible Then
                                    c_lkpPopUp.Focus()
                                End If
                            End If

                        Else
                            ' text box
                            c_txtNP = arrFieldProp(c_objField.Index, 44)
                            ' The text is compared with CC of the value, so a Nothing value is
                            ' compared after conversion by CC.
                            If strActivity = "NOACT" And c_txtNP.Text <> CC(c_objField.Value) Then
                                If Not RefreshControls() Then
                                    CancelReference(True) ' 5/11/2012
                                    Exit Function
                                End If
                            End If

                            ' The text is written even when it is unchanged, once RefreshControls
                            ' has had its chance to cancel.
                            c_txtNP.Text = c_objField.Value
                            c_txtNP.Enabled = c_objField.Enabled
                            arrFieldProp(c_txtNP.Tag, 30) = c_objField.Enabled
                            c_txtNP.BackColor = c_objField.ColColor
                            c_txtNP.BackColor = c_objField.BackColor
                            c_txtNP.ForeColor = c_objField.ForeColor
                            ' PasswordChar is not filled in when the package is built, so whatever
                            ' the entry holds on return is applied.
                            c_txtNP.PasswordChar = c_objField.PasswordChar ' 6/17/2013
                            arrFieldProp(c_txtNP.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_txtNP.Visible = c_objField.Visible
                            ReSetLabel(c_txtNP.Tag, c_objField.Visible, c_objField.Label)
                            c_txtNP.Font = c_objField.Font
                            c_txtNP.Top = c_objField.Top
                            c_txtNP.Left = c_objField.Left
                            c_txtNP.Width = c_objField.Width
                            c_txtNP.Height = c_objField.Height

                            arrFieldProp(c_txtNP.Tag, 38) = c_objField.Container_Col_ID
                            arrFieldProp(c_txtNP.Tag, 39) = c_objField.Container_Tab
                            ' Value2Insert is applied after Text is set, so the insert lands at
                            ' CursorPosition within the host's returned text.
                            If Len(c_objField.Value2Insert) > 0 Then
                                c_txtNP.SelStart = c_objField.CursorPosition
                                c_txtNP.SelText = c_objField.Value2Insert
                                c_txtNP.Focus()
                            End If
                            If c_objField.SetFocus Then
                                If c_txtNP.Enabled And c_txtNP.Visible Then
                                    c_txtNP.Focus()
                                End If
                            End If
                        End If

                    Case "D"
                        ' Date fields follow the same order as text boxes: compare,
                        ' RefreshControls, then apply. They have no insert step.
                        c_dtcDateTime = arrFieldProp(c_objField.Index, 44)
                        If strActivity = "NOACT" And c_dtcDateTime.Value <> c_objField.Value Then
                            If Not RefreshControls() Then
                                CancelReference(True) ' 5/11/2012
                                Exit Function
                            End If
                        End If
                        c_dtcDateTime.Value = c_objField.Value
                        c_dtcDateTime.Enabled = c_objField.Enabled
                        arrFieldProp(c_dtcDateTime.Tag, 30) = c_objField.Enabled
                        c_dtcDateTime.BackColor = c_objField.ColColor
                        c_dtcDateTime.BackColor = c_objField.BackColor
                        c_dtcDateTime.ForeColor = c_objField.ForeColor
                        arrFieldProp(c_dtcDateTime.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_dtcDateTime.Visible = c_objField.Visible
                        ReSetLabel(c_dtcDateTime.Tag, c_objField.Visible, c_objField.Label)
                        c_dtcDateTime.Font = c_objField.Font
                        c_dtcDateTime.Top = c_objField.Top
                        c_dtcDateTime.Left = c_objField.Left
                        c_dtcDateTime.Width = c_objField.Width
                        c_dtcDateTime.Height = c_objField.Height
                        arrFieldProp(c_dtcDateTime.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_dtcDateTime.Tag, 39) = c_objField.Container_Tab
                        If c_objField.SetFocus Then
                            If c_dtcDateTime.Enabled And c_dtcDateTime.Visible Then
                                c_dtcDateTime.Focus()
                            End If
                        End If

                    Case "N", "S", "A"
                        If arrFieldProp(c_objField.Index, 9) = "Y" Then
                            c_lkpPopUp = arrFieldProp(c_objField.Index, 44)
                            ' Numeric, "S" and "A" lookups go through the same steps as "C"
                            ' lookups, apart from how the value is assigned further down.
                            If (strActivity = "NOACT") And c_lkpPopUp.Value <> c_objField.Value Then
                                If Not RefreshControls() Then
                                    CancelReference(True)
                                    Exit Function
                                End If
                            End If
                            c_varstr = c_objField.Lookup
                            c_intTo = UBound(c_varstr)
                            For c_intItem = 0 To c_intTo
                                If Not IsNothing(c_varstr(c_intItem, 1)) Then
                                    c_varLookup = c_lkpPopUp.arrDefinitions
                                    c_blnFound = False
                                    c_intFrom = UBound(c_varLookup)
                                    For c_intCol = 0 To c_intFrom
                                        If c_varstr(c_intItem, 0) = c_varLookup(c_intCol, 0) Then
                                            If IsNothing(c_varLookup(c_intCol, 7)) Or c_varLookup(c_intCol, 7) <> c_varstr(c_intItem, 1) Then
                                                c_blnFound = True
                                            End If
                                            c_varLookup(c_intCol, 7) = c_varstr(c_intItem, 1)
                                        End If
                                    Next c_intCol
                                    If c_blnFound Then
                                        c_lkpPopUp.arrDefinitions = c_varLookup
                                        c_strActivity = strActivity
                                        strActivity = "LOAD"
                                        c_lkpPopUp.Refresh()
                                        strActivity = c_strActivity
                                    End If
                                End If
                            Next c_intItem
                            If Not IsNothing(c_objField.ComboData) Then
                                If IsArray(c_objField.ComboData) Then
                                    c_lkpPopUp.ComboData = c_objField.ComboData
                                    c_strActivity = strActivity
                                    strActivity = "LOAD"
                                    c_lkpPopUp.Refresh()
                                    strActivity = c_strActivity
                                End If
                            End If
                            ' Unlike the "C" lookup above, the value is assigned here while
                            ' strActivity keeps its current value.
                            c_lkpPopUp.Value = c_objField.Value
                            c_lkpPopUp.Enabled = c_objField.Enabled
                            arrFieldProp(c_lkpPopUp.Tag, 30) = c_objField.Enabled
                            c_lkpPopUp.ForeColor = c_objField.ForeColor
                            c_lkpPopUp.BackColor = c_objField.ColColor
                            c_lkpPopUp.BackColor = c_objField.BackColor
                            arrFieldProp(c_lkpPopUp.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_lkpPopUp.Visible = c_objField.Visible
                            ReSetLabel(c_lkpPopUp.Tag, c_objField.Visible, c_objField.Label)
                            c_lkpPopUp.Font = c_objField.Font
                            c_lkpPopUp.Top = c_objField.Top
                            c_lkpPopUp.Left = c_objField.Left
                            c_lkpPopUp.Width = c_objField.Width
                            c_lkpPopUp.Height = c_objField.Height
                            arrFieldProp(c_lkpPopUp.Tag, 38) = c_objField.Container_Col_ID
                            arrFieldProp(c_lkpPopUp.Tag, 39) = c_objField.Container_Tab
                            If c_lkpPopUp.DefWhereClause <> c_objField.DefWhereClause Then
                                c_lkpPopUp.DefWhereClause = c_objField.DefWhereClause
                                c_strActivity = strActivity
                                strActivity = "LOAD"
                                c_lkpPopUp.Refresh()
                                strActivity = c_strActivity
                            End If
                            ' this will be true only when there is a duplicate key value and the form is to be turned back on
                            Call RefFieldsCheck(arrFieldProp(c_lkpPopUp.Tag, 0), arrFieldProp(c_lkpPopUp.Tag, 1), c_lkpPopUp.Value)
                            If c_objField.SetFocus Then
                                If c_lkpPopUp.Enabled And c_lkpPopUp.Visible Then
                                    c_lkpPopUp.Focus()
                                End If
                            End If

                        Else
                            c_txtbNP = arrFieldProp(c_objField.Index, 44)
                            ' The numeric box is compared with Val of the returned value. For
                            ' example, "12abc" compares as 12.
                            If (strActivity = "NOACT" And c_txtbNP.Value <> Val(c_objField.Value)) Then
                                If Not RefreshControls() Then
                                    CancelReference(True) ' 5/11/2012
                                    Exit Function
                                End If
                            End If
                            ' The returned value is assigned as is, so the Val conversion above
                            ' affects only the comparison.
                            c_txtbNP.Value = c_objField.Value
                            c_txtbNP.Enabled = c_objField.Enabled
                            arrFieldProp(c_txtbNP.Tag, 30) = c_objField.Enabled
                            c_txtbNP.BackColor = c_objField.ColColor
                            c_txtbNP.BackColor = c_objField.BackColor
                            c_txtbNP.ForeColor = c_objField.ForeColor
                            arrFieldProp(c_txtbNP.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_txtbNP.Visible = c_objField.Visible
                            ReSetLabel(c_txtbNP.Tag, c_objField.Visible, c_objField.Label)
                            c_txtbNP.Font = c_objField.Font
                            c_txtbNP.Top = c_objField.Top
                            c_txtbNP.Left = c_objField.Left
                            c_txtbNP.Width = c_objField.Width
                            c_txtbNP.Height = c_objField.Height
                            arrFieldProp(c_txtbNP.Tag, 38) = c_objField.Container_Col_ID
                            arrFieldProp(c_txtbNP.Tag, 39) = c_objField.Container_Tab
                            ' this will be true only when there is a duplicate key value and the form is to be turned back on
                            Call RefFieldsCheck(arrFieldProp(c_txtbNP.Tag, 0), arrFieldProp(c_txtbNP.Tag, 1), c_txtbNP.Value)
                            If c_objField.SetFocus Then
                                If c_txtbNP.Enabled And c_txtbNP.Visible Then
                                    c_txtbNP.Focus()
                                End If
                            End If
                        End If

                    Case "B"
                        c_chkCheck = arrFieldProp(c_objField.Index, 44)
                        If arrFieldProp(c_chkCheck.Tag, 28) = "Y" Then
                            ' A Boolean-valued checkbox is compared and set directly.
                            If strActivity = "NOACT" And c_chkCheck.Checked <> c_objField.Value Then
                                If Not RefreshControls() Then
                                    CancelReference(True) ' 5/11/2012
                                    Exit Function
                                End If
                            End If
                            ' In the Boolean branch, Value is assigned to Checked directly, so the
                            ' host must return a value convertible to Boolean.
                            c_chkCheck.Checked = c_objField.Value
                        Else
                            ' For a "Y"/"N" checkbox, any value other than "Y" clears the box.
                            If strActivity = "NOACT" And c_chkCheck.Checked <> (c_objField.Value = "Y") Then
                                If Not RefreshControls() Then
                                    CancelReference(True) ' 5/11/2012
                                    Exit Function
                                End If
                            End If
                            c_chkCheck.Checked = c_objField.Value = "Y"
                        End If
                        c_chkCheck.Enabled = c_objField.Enabled
                        arrFieldProp(c_chkCheck.Tag, 30) = c_objField.Enabled
                        c_chkCheck.BackColor = c_objField.ColColor
                        c_chkCheck.BackColor = c_objField.BackColor
                        c_chkCheck.ForeColor = c_objField.ForeColor
                        arrFieldProp(c_chkCheck.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_chkCheck.Visible = c_objField.Visible
                        c_chkCheck.Text = c_objField.Label
                        c_chkCheck.Font = c_objField.Font
                        c_chkCheck.Top = c_objField.Top
                        c_chkCheck.Left = c_objField.Left
                        c_chkCheck.Width = c_objField.Width
                        c_chkCheck.Height = c_objField.Height
                        arrFieldProp(c_chkCheck.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_chkCheck.Tag, 39) = c_objField.Container_Tab
                        If c_objField.SetFocus Then
                            If c_chkCheck.Enabled And c_chkCheck.Visible Then
                                c_chkCheck.Focus()
                            End If
                        End If

                    Case "M"
                        c_txt = arrFieldProp(c_objField.Index, 44)
                        ' For a memo, text waiting to be inserted also counts as a change and goes
                        ' through RefreshControls.
                        If strActivity = "NOACT" And (c_txt.Text <> c_objField.Value Or Len(c_objField.Value2Insert) > 0) Then
                            If Not RefreshControls() Then
                                CancelReference(True) ' 5/11/2012
                                Exit Function
                            End If
                        End If
                        c_txt.Text = c_objField.Value
                        ' For memos, Enabled is applied as Locked, so the control itself is not
                        ' disabled.
                        c_txt.Locked = Not c_objField.Enabled
                        ' Column 30 still records the host's Enabled, even though the memo applies
                        ' it through Locked.
                        arrFieldProp(c_txt.Tag, 30) = c_objField.Enabled
                        c_txt.BackColor = c_objField.ColColor
                        c_txt.BackColor = c_objField.BackColor
                        arrFieldProp(c_txt.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_txt.Visible = c_objField.Visible
                        ReSetLabel(c_txt.Tag, c_objField.Visible, c_objField.Label)
                        c_txt.Font = c_objField.Font
                        c_txt.Top = c_objField.Top
                        c_txt.Left = c_objField.Left
                        c_txt.Width = c_objField.Width
                        c_txt.Height = c_objField.Height
                        arrFieldProp(c_txt.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_txt.Tag, 39) = c_objField.Container_Tab
                        If Len(c_objField.Value2Insert) > 0 Then
                            c_txt.SelStart = c_objField.CursorPosition
                            c_txt.SelText = c_objField.Value2Insert
                            c_txt.Focus()
                        End If
                        ' This branch never changes c_txt.Enabled, so the focus check reads the
                        ' memo's existing Enabled state.
                        If c_objField.SetFocus Then
                            If c_txt.Enabled And c_txt.Visible Then
                                c_txt.Focus()
                            End If
                        End If

                    Case "P"
                        c_pic = arrFieldProp(c_objField.Index, 44)
                        ' Pictures take back only enabled state, visibility and the container
                        ' columns. Their position and size are not applied.
                        c_pic.Enabled = c_objField.Enabled
                        arrFieldProp(c_pic.Tag, 30) = c_objField.Enabled
                        c_pic.Visible = c_objField.Visible
                        arrFieldProp(c_pic.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_pic.Tag, 39) = c_objField.Container_Tab

                    Case "L"
                        c_lbl = arrFieldProp(c_objField.Index, 44)
                        ' Numeric text is right aligned, and other text is left aligned.
                        If IsNumeric(c_objField.Value) Then
                            c_lbl.TextAlign = ContentAlignment.MiddleRight
                        Else
                            c_lbl.TextAlign = ContentAlignment.MiddleLeft
                        End If
                        c_lbl.Text = c_objField.Value
                        ' Labels take no Enabled from the host, matching the always-False Enabled
                        ' they send. For example, value "125" is right aligned and "abc" left
                        ' aligned by the check above.
                        c_lbl.BackColor = c_objField.BackColor
                        c_lbl.ForeColor = c_objField.ForeColor
                        arrFieldProp(c_lbl.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_lbl.Visible = c_objField.Visible
                        c_lbl.Font = c_objField.Font
                        c_lbl.Top = c_objField.Top
                        c_lbl.Left = c_objField.Left
                        c_lbl.Width = c_objField.Width
                        c_lbl.Height = c_objField.Height
                        arrFieldProp(c_lbl.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_lbl.Tag, 39) = c_objField.Container_Tab
                    Case "U"
                        ' The same column 43 test used in the build chooses between a form button
                        ' and a toolstrip item.
                        If NC(arrFieldProp(c_objField.Index, 43)) = 0 Then
                            c_GridButton = arrFieldProp(c_objField.Index, 44)
                            c_GridButton.Enabled = c_objField.Enabled
                            arrFieldProp(c_GridButton.Tag, 30) = c_objField.Enabled
                            c_GridButton.BackColor = c_objField.ColColor
                            c_GridButton.BackColor = c_objField.BackColor
                            arrFieldProp(c_GridButton.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_GridButton.Visible = c_objField.Visible
                            ' The returned Value becomes the button caption, matching the Text
                            ' that was sent as its value.
                            c_GridButton.Text = c_objField.Value
                            c_GridButton.Font = c_objField.Font
                            c_GridButton.Top = c_objField.Top
                            c_GridButton.Left = c_objField.Left
                            c_GridButton.Width = c_objField.Width
                            c_GridButton.Height = c_objField.Height
                            arrFieldProp(c_GridButton.Tag, 38) = c_objField.Container_Col_ID
                            arrFieldProp(c_GridButton.Tag, 39) = c_objField.Container_Tab
                        Else
                            c_tbrBtn = arrFieldProp(c_objField.Index, 44)
                            ' Toolstrip items take back only enabled state, visibility and text.
                            ' No layout or container columns are written.
                            c_tbrBtn.Enabled = c_objField.Enabled
                            arrFieldProp(c_tbrBtn.Tag, 30) = c_objField.Enabled
                            arrFieldProp(c_tbrBtn.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                            c_tbrBtn.Visible = c_objField.Visible
                            c_tbrBtn.Text = c_objField.Value
                            ' Column 45 may hold a second toolstrip item, whose visibility follows
                            ' the button.
                            c_tbrBtn = arrFieldProp(c_objField.Index, 45)
                            If Not IsNothing(c_tbrBtn) Then
                                c_tbrBtn.Visible = c_objField.Visible
                            End If
                        End If

                    Case "O"
                        c_radioButton = arrFieldProp(c_objField.Index, 44)
                        c_radioButton.Enabled = c_objField.Enabled
                        arrFieldProp(c_radioButton.Tag, 30) = c_objField.Enabled
                        c_radioButton.BackColor = c_objField.ColColor
                        c_radioButton.BackColor = c_objField.BackColor
                        arrFieldProp(c_radioButton.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_radioButton.Visible = c_objField.Visible
                        ' Setting Checked to True clears the other option buttons in the same
                        ' container. If the host checks two in one group, the one applied later
                        ' stays checked.
                        c_radioButton.Checked = c_objField.Value
                        c_radioButton.Font = c_objField.Font
                        c_radioButton.Top = c_objField.Top
                        c_radioButton.Left = c_objField.Left
                        c_radioButton.Width = c_objField.Width
                        c_radioButton.Height = c_objField.Height
                        arrFieldProp(c_radioButton.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_radioButton.Tag, 39) = c_objField.Container_Tab

                    Case "H"
                        c_chkCheck = arrFieldProp(c_objField.Index, 44)
                        c_chkCheck.Enabled = c_objField.Enabled
                        arrFieldProp(c_chkCheck.Tag, 30) = c_objField.Enabled
                        c_chkCheck.BackColor = c_objField.ColColor
                        c_chkCheck.BackColor = c_objField.BackColor
                        arrFieldProp(c_chkCheck.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_chkCheck.Visible = c_objField.Visible
                        c_chkCheck.Checked = c_objField.Value
                        c_chkCheck.Font = c_objField.Font
                        c_chkCheck.Top = c_objField.Top
                        c_chkCheck.Left = c_objField.Left
                        c_chkCheck.Width = c_objField.Width
                        c_chkCheck.Height = c_objField.Height
                        arrFieldProp(c_chkCheck.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_chkCheck.Tag, 39) = c_objField.Container_Tab

                    Case "Z"
                        c_txtNP = arrFieldProp(c_objField.Index, 44)
                        c_txtNP.Enabled = c_objField.Enabled
                        arrFieldProp(c_txtNP.Tag, 30) = c_objField.Enabled
                        c_txtNP.BackColor = c_objField.ColColor
                        c_txtNP.BackColor = c_objField.BackColor
                        arrFieldProp(c_txtNP.Tag, 18) = IIf(c_objField.Visible, "Y", "N")
                        c_txtNP.Visible = c_objField.Visible
                        c_txtNP.Text = c_objField.Value
                        c_txtNP.Font = c_objField.Font
                        c_txtNP.Top = c_objField.Top
                        c_txtNP.Left = c_objField.Left
                        c_txtNP.Width = c_objField.Width
                        c_txtNP.Height = c_objField.Height
                        arrFieldProp(c_txtNP.Tag, 38) = c_objField.Container_Col_ID
                        arrFieldProp(c_txtNP.Tag, 39) = c_objField.Container_Tab
                        ' Alignment is set to 1 for numeric values and 0 otherwise.
                        c_txtNP.Alignment = IIf(IsNumeric(c_objField.Value), 1, 0)

                End Select

                ' MAINTAB is matched by name after the Select, so it is applied only when it has
                ' passed the Changed and Index checks above.
                If c_objField.Name = "MAINTAB" Then
                    ' The main tab value is 1-based, as when it was sent.
                    tabReference.SelectedIndex = c_objField.Value - 1
                    tabReference.BackColor = c_objField.ColColor
                    tabReference.BackColor = c_objField.BackColor
                    tabReference.Font = c_objField.Font
                    For c_intItem = 0 To tabReference.TabPages.Count - 1
                        c_tabPage = tabReference.TabPages(c_intItem)
                        If Not c_objField.TabEnabled(c_intItem + 1).Value Then
                            c_tabPage.Text = "xxx"
                        End If
                        If Not c_objField.TabVisible(c_intItem + 1).Value Then
                            c_tabPage.Text = "xxx"
                        End If
                    Next
                    ' These lists are kept for the next package, so host tab settings persist
                    ' between calls.
                    m_colTabsEnabled = c_objField.TabEnabled
                    m_colTabsVisible = c_objField.TabVisible
                End If

                If c_objField.Name = "DETAILSTATUS" Then
                    ' Ampersands are doubled so the label shows them instead of reading them as
                    ' mnemonic markers. For example, "A&B" is shown as typed.
                    lblDetailStatus.Text = Replace(c_objField.Value, "&", "&&")
                    ' ColColor goes back into the label's ForeColor, mirroring how DETAILSTATUS
                    ' was packed.
                    lblDetailStatus.ForeColor = c_objField.ColColor
                    lblDetailStatus.BackColor = c_objField.BackColor
                    lblDetailStatus.Font = c_objField.Font
                End If
            End If


' The label sits just before Next, so a GoTo from the grid match moves straight on to the next
' package entry.
NEXTCONTROL:
        Next c_intIndex

        ' When the host switched view-only mode, the controls are updated for the new mode.
        If ViewOnly <> c_colForm3.ViewOnly Then
            bolViewOnly = c_colForm3.ViewOnly
            ' UpdateControls runs after every write-back, with bolViewOnly already holding the
            ' host's value.
            UpdateControls(False)
        End If

        ' Only c_colControl is cleared explicitly. The package and the other locals go out of
        ' scope when the function returns.
        c_colControl = Nothing
    End Function


#End Region

End Class
