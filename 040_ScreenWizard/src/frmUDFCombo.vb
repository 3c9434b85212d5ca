''' <summary>
''' Edits the fixed list of values for one user-defined combo column, identified by TableNumber and
''' Col_ID, along with the widths and order of the code and description columns the combo shows. On
''' load, the RefUDFCombo entries fill a three-column grid, and the RefCombo rows set the option
''' buttons and size boxes. The caller must set objRefCommonDB, TableNumber and Col_ID before the
''' form loads. Grid edits and row deletions stay on screen until OK, which validates the codes,
''' rebuilds both arraysets from the screen, then replaces the stored rows of each table by
''' delete-then-insert inside one transaction. A failed statement rolls the whole transaction back
''' and leaves the form open.
''' </summary>
Public Class frmUDFCombo

    ''' <summary>
    ''' Used by Form_Load and by the OK save, so it must be set before the form is shown; every
    ''' write goes through its transaction.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    ''' <summary>
    ''' Written as Tab_LinkID in every query, so together with Col_ID it scopes the rows of both
    ''' tables.
    ''' </summary>
    Public TableNumber As Long
    ''' <summary>
    ''' Also stored in each arrayset row, so the delete sweeps in cmdOK_Click can find this column's
    ''' rows.
    ''' </summary>
    Public Col_ID As Long
    ''' <summary>
    ''' Any value other than "C" makes ValCodes check the grid's Code column for numbers.
    ''' </summary>
    Public ColType As String 'Either "N" for Numeric or "C" for Character

    ''' <summary>
    ''' RefCombo rows for this column, loaded in Combo_Ref order; on save, the order rows are added
    ''' in becomes the Combo_Ref numbering, so the first row is the combo column shown first.
    ''' </summary>
    Dim arsCombo As CommonDBLayer.Arrayset
    ''' <summary>
    ''' The list entries (order, code, description) for this column, rebuilt from the grid on save.
    ''' </summary>
    Dim arsUDFCombo As CommonDBLayer.Arrayset

    ''' <summary>
    ''' Returns False at the first non-numeric code and shows its value; blank codes pass, so a row
    ''' with only a description is accepted. Example: codes "5", "", "A1" give a message for A1 and
    ''' False.
    ''' </summary>
    Private Function ValCodes() As Boolean
        Dim intRow As Integer
        Dim drItem As DataGridViewRow
        'if col type = c then do not check anything since code is a text field
        Dim blnReturn As Boolean
        blnReturn = True
        If ColType = "C" Then
            'do nothing because code is alphanumeric
        Else
            ' check to make sure code is numeric
            For intRow = 0 To Me.grdUDFGrid.Rows.Count - 1
                drItem = grdUDFGrid.Rows(intRow)
                If Len(Trim(drItem.Cells(1).Value)) > 0 Then
                    If Not IsNumeric(drItem.Cells(1).Value) Then
                        MsgBox("Invalid Numeric Code (" & drItem.Cells(1).Value & ")!", vbExclamation + vbOKOnly, "Validation Error")
                        blnReturn = False
                        Exit For
                    End If
                End If
            Next intRow
        End If
        Return blnReturn
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim intChoice As Integer
        ' An invalid code blocks this button entirely, even if the user would answer No to saving;
        ' cmdCancel is the only way to close without fixing it.
        If Not ValCodes() Then
            Exit Sub
        End If
        ' Yes saves and closes, No closes without saving, and Cancel returns to the form with the
        ' edits kept.
        intChoice = MsgBox("Save any Changes?", vbQuestion + vbYesNoCancel, "Combo Columns")
        If intChoice = vbYes Then
            'save changes
            Dim strTemp As String
            '
            'Somehow make Refcombo entries
            ''''''''''''''''''
            '0. Debug Arrayset
            If Not arsCombo.IsEmptySet Then
                ' Clears this column's old rows from the arrayset; the cursor only advances on
                ' kept rows, so the loop depends on Delete moving off the deleted row itself.
                arsCombo.MoveFirst()
                Do While Not arsCombo.EOF
                    If arsCombo.DefField("Col_ID").Value = Col_ID Then
                        'Must delete since arrayset won't be sorted 1st on col_ID
                        arsCombo.Delete()
                    Else
                        arsCombo.MoveNext()
                    End If
                Loop
            End If
            ''''''''''''
            '1.  New size
            If optDisplayCode.Checked = True Then
                'Enter code and size
                arsCombo.AddNew()
                ' Code-first layout: the code row is added before the description row, so after
                ' the save it gets the lower Combo_Ref and Form_Load checks optDisplayCode again.
                ' Combo_Col_ID 1 marks the code column and 2 the description column; Col2Bind Y
                ' marks the code row in both layouts.
                arsCombo.DefField("Col_ID").Value = Col_ID
                ' Sizes go through Pixel2Twips here and Twips2Pixel in Form_Load, so the two must
                ' stay inverses for the size boxes to round-trip.
                arsCombo.DefField("CSize").Value = Pixel2Twips(txtCodeSize.Value)
                arsCombo.DefField("Col2Bind").Value = "Y"
                arsCombo.DefField("COMBO_TAB_LINKID").Value = 1 'self
                arsCombo.DefField("Combo_Col_ID").Value = 1  'self
                'then desc and size
                arsCombo.AddNew()
                arsCombo.DefField("Col_ID").Value = Col_ID
                arsCombo.DefField("CSize").Value = Pixel2Twips(txtDescSize.Value)
                arsCombo.DefField("Col2Bind").Value = "N"
                arsCombo.DefField("COMBO_TAB_LINKID").Value = 2 'self
                arsCombo.DefField("Combo_Col_ID").Value = 2 'self
            Else
                'Enter desc size
                arsCombo.AddNew()
                ' Description-first layout: the same two rows in reverse order, so the description
                ' row gets the lower Combo_Ref.
                arsCombo.DefField("Col_ID").Value = Col_ID
                arsCombo.DefField("CSize").Value = Pixel2Twips(txtDescSize.Value)
                arsCombo.DefField("Col2Bind").Value = "N"
                arsCombo.DefField("COMBO_TAB_LINKID").Value = 2 'self
                arsCombo.DefField("Combo_Col_ID").Value = 2 'self
                'Enter code and size
                arsCombo.AddNew()
                arsCombo.DefField("Col_ID").Value = Col_ID
                arsCombo.DefField("CSize").Value = Pixel2Twips(txtCodeSize.Value)
                arsCombo.DefField("Col2Bind").Value = "Y"
                arsCombo.DefField("COMBO_TAB_LINKID").Value = 1 'self
                arsCombo.DefField("Combo_Col_ID").Value = 1 'self
            End If
            '
            'Somehow make RefUDFCombo entries
            ''''''''''''''''''
            '0. Debug Arrayset
            If Not arsUDFCombo.IsEmptySet Then
                ' Same delete-in-place sweep as for arsCombo, with the same reliance on Delete
                ' moving the cursor.
                arsUDFCombo.MoveFirst()
                Do While Not arsUDFCombo.EOF
                    If arsUDFCombo.DefField("Col_ID").Value = Col_ID Then
                        'Must delete since arrayset won't be sorted 1st on col_ID
                        arsUDFCombo.Delete()
                    Else
                        arsUDFCombo.MoveNext()
                    End If
                Loop
            End If
            '1.  Add data
            Dim intRow As Integer
            Dim drItem As DataGridViewRow
            For intRow = 0 To Me.grdUDFGrid.Rows.Count - 1
                ' Rows with both order and code blank are skipped even if a description was typed;
                ' the sort order is stored as entered, not recomputed from grid position.
                drItem = grdUDFGrid.Rows(intRow)
                'Could sort by order here: for now assume user did it
                If Len(Trim(drItem.Cells(0).Value)) > 0 Or Len(Trim(drItem.Cells(1).Value)) > 0 Then
                    'Make sure do not fill in blank entries
                    arsUDFCombo.AddNew()
                    arsUDFCombo.DefField("Col_ID").Value = Col_ID
                    arsUDFCombo.DefField("SortOrder").Value = NC(drItem.Cells(0).Value)
                    arsUDFCombo.DefField("Code").Value = drItem.Cells(1).Value
                    arsUDFCombo.DefField("Description").Value = drItem.Cells(2).Value
                End If
            Next intRow
            '
            'Save changes
            ''''''''''''''''''
            objRefCommonDB.BeginTrans()
            'delete refcombo
            strTemp = "DELETE FROM RefCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID
            ' Old RefCombo rows are removed inside the transaction before inserting, so a failure
            ' at any later statement brings them back through the rollback.
            If Not objRefCommonDB.ExecuteSQL(strTemp) Then
                objRefCommonDB.RollBack()
                Exit Sub
            End If
            ''''''''''''''''''''
            'insert refcombo
            'if new setup
            If Not arsCombo.IsEmptySet Then
                arsCombo.MoveFirst()
                Do While Not arsCombo.EOF
                    ' Combo_Ref is the row's arrayset position plus one, so the row added first
                    ' gets the lower number. Col2Sort and Add_Col_ID are not set by this form for
                    ' the rows it adds and are written from whatever those rows hold, through CC
                    ' and NC.
                    strTemp = "INSERT INTO RefCombo " & _
                                    "(Tab_LinkID, Col_ID, Combo_Ref, CSize, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind, Col2Sort, Add_Col_ID) VALUES (" & _
                                     TableNumber & ", " & _
                                     arsCombo.DefField("Col_ID").Value & ", " & _
                                     arsCombo.AbsolutePosition + 1 & ", " & _
                                     arsCombo.DefField("CSize").Value & ", " & _
                                     arsCombo.DefField("COMBO_TAB_LINKID").Value & ", " & _
                                     arsCombo.DefField("Combo_Col_ID").Value & ", '" & _
                                     CC(arsCombo.DefField("Col2Bind").Value) & "', '" & _
                                     CC(arsCombo.DefField("Col2Sort").Value) & "', " & _
                                     NC(arsCombo.DefField("Add_Col_ID").Value) & _
                                ")"
                    '
                    If Not objRefCommonDB.ExecuteSQL(strTemp) Then
                        objRefCommonDB.RollBack()
                        Exit Sub
                    End If
                    arsCombo.MoveNext()
                Loop
            End If
            ''''''''''''''''''''
            'delete refUDFcombo
            strTemp = "DELETE FROM RefUDFCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID
            ' Runs only after all RefCombo inserts succeed; an error here also undoes the RefCombo
            ' changes.
            If Not objRefCommonDB.ExecuteSQL(strTemp) Then
                objRefCommonDB.RollBack()
                Exit Sub
            End If
            ''''''''''''''''''''
            'insert RefUDFcombo
            If Not arsUDFCombo.IsEmptySet Then
                arsUDFCombo.MoveFirst()
                Do While Not arsUDFCombo.EOF
                    ' Code and Description are written as quoted text after passing through
                    ' ApConv, while Tab_LinkID comes from the form's TableNumber rather than from
                    ' the arrayset.
                    strTemp = "INSERT INTO RefUDFCombo " & _
                                    "(Tab_LinkID, Col_ID, SortOrder, Code, Description) VALUES (" & _
                                     TableNumber & ", " & _
                                     arsUDFCombo.DefField("Col_ID").Value & ", " & _
                                     NC(arsUDFCombo.DefField("SortOrder").Value) & ", '" & _
                                     ApConv(arsUDFCombo.DefField("Code").Value) & "', '" & _
                                     ApConv(arsUDFCombo.DefField("Description").Value) & "')"
                    '
                    If Not objRefCommonDB.ExecuteSQL(strTemp) Then
                        objRefCommonDB.RollBack()
                        Exit Sub
                    End If
                    arsUDFCombo.MoveNext()
                Loop
            End If
            ''''''''''''''''''''
            objRefCommonDB.CommitTrans()
            '
            Me.Close()
        ElseIf intChoice = vbNo Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Both queries already filter on TableNumber and Col_ID, and the arraysets they fill also
    ''' serve as the save buffers in cmdOK_Click.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strSQL As String
        Dim grcItem As DataGridViewColumn
        Dim arsLocal As CommonDBLayer.Arrayset

        strSQL = "SELECT Col_ID, SortOrder, Code, Description FROM RefUDFCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID & " ORDER BY Col_ID, SortOrder, Code"
        objRefCommonDB.OpenArraySet(strSQL, arsUDFCombo)

        strSQL = "SELECT Col_ID, CSize, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind, Col2Sort, Add_Col_ID FROM RefCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID & " ORDER BY Col_ID, Combo_Ref"
        objRefCommonDB.OpenArraySet(strSQL, arsCombo)

        'reset grid control - clean cols
        With Me.grdUDFGrid
            'clean
            .Columns.Clear()
            'configure col 0
            grcItem = New DataGridViewColumn()
            ' The column order set here (Order, Code, Description) is the Cells(0), Cells(1),
            ' Cells(2) layout that ValCodes and the save loop index by.
            grcItem.HeaderText = "Order"
            grcItem.Width = 40
            grcItem.CellTemplate = New DataGridViewTextBoxCell()
            .Columns.Add(grcItem)
            'configure col 1
            grcItem = New DataGridViewColumn()
            grcItem.HeaderText = "Code"
            grcItem.Width = 60
            grcItem.CellTemplate = New DataGridViewTextBoxCell()
            .Columns.Add(grcItem)
            'configure col 2
            grcItem = New DataGridViewColumn()
            grcItem.HeaderText = "Description"
            grcItem.Width = 153
            grcItem.CellTemplate = New DataGridViewTextBoxCell()
            .Columns.Add(grcItem)
        End With

        'load data
        With arsUDFCombo
            If Not .IsEmptySet Then
                .MoveFirst()
                Do While Not .EOF
                    If .DefField("Col_ID").Value = Col_ID Then
                        ' Values are added in that same column order, so the SortOrder field lands
                        ' in the Order column.
                        Dim arsValues As String() = {.DefField("SortOrder").Value, .DefField("Code").Value, .DefField("Description").Value}
                        grdUDFGrid.Rows.Add(arsValues)
                    End If
                    .MoveNext()
                Loop
            End If
        End With

        'load determine which combo col 1st (code, desc) and setup screen
        arsLocal = arsCombo
        With arsLocal
            ' Finds the first RefCombo row for this column; because rows come in Combo_Ref order,
            ' that row decides which option button is checked and sets that column's width. If no
            ' row exists, the option buttons and size boxes keep their designer values.
            .MoveFirst()
            Do While Not .EOF
                If .DefField("Col_ID").Value = Col_ID Then Exit Do
                .MoveNext()
            Loop
            If Not .EOF Then
                If .DefField("Combo_Col_ID").Value = 1 Then
                    txtCodeSize.Value = Twips2Pixel(.DefField("CSize").Value)
                    optDisplayCode.Checked = True
                Else
                    txtDescSize.Value = Twips2Pixel(.DefField("CSize").Value)
                    optDisplayDescription.Checked = True
                End If
                ' The next row, if any, supplies the other column's width; any later rows are
                ' ignored.
                .MoveNext()
                If Not .EOF Then
                    If .DefField("Combo_Col_ID").Value = 1 Then
                        txtCodeSize.Value = Twips2Pixel(.DefField("CSize").Value)
                    Else
                        txtDescSize.Value = Twips2Pixel(.DefField("CSize").Value)
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub grdUDFGrid_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdUDFGrid.CellEnter
        With grdUDFGrid
            Dim drItem As DataGridViewRow
            drItem = .Rows(e.RowIndex)
            ' Highlights the whole row of the entered cell; CellLeave resets it to the window
            ' color, so only the current row stays cyan.
            drItem.DefaultCellStyle.BackColor = Color.Cyan
        End With
    End Sub

    Private Sub grdUDFGrid_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdUDFGrid.CellLeave
        With grdUDFGrid
            Dim drItem As DataGridViewRow
            drItem = .Rows(e.RowIndex)
            drItem.DefaultCellStyle.BackColor = SystemColors.Window
        End With
    End Sub

    Private Sub grdUDFGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdUDFGrid.KeyDown
        ' In edit mode the Delete key is left to the cell's text box, so it edits text instead of
        ' removing a row.
        If grdUDFGrid.IsCurrentCellInEditMode Then
            'assume text box
        Else
            If e.KeyData = Keys.Delete Then
                If Not IsNothing(grdUDFGrid.CurrentRow) Then
                    ' The new-row placeholder is never removed; a deletion only changes the grid
                    ' and reaches the database only when OK saves.
                    If grdUDFGrid.CurrentRow.IsNewRow = False Then
                        Dim intChoice As Integer
                        intChoice = MsgBox("Delete the Current Row?", vbYesNo, "Delete Row")
                        Select Case intChoice
                            Case vbYes
                                grdUDFGrid.Rows.Remove(grdUDFGrid.CurrentRow)
                            Case vbNo
                        End Select
                    End If
                Else
                    'Do nothing
                End If
            End If
        End If
    End Sub
End Class
