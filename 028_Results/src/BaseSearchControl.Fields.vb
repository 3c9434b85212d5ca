Imports Infragistics.Win.UltraWinGrid

Partial Class BaseSearchControl

    Private _fieldTable As TableLayoutPanel

    ''' <summary>
    ''' Adds a captioned search field below the ones already added, in the scrolling field panel.
    ''' </summary>
    Protected Function AddSearchField(Of T As Control)(caption As String, ctl As T) As T
        If _fieldTable Is Nothing Then
            _fieldTable = New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Top}
            Panel2.Controls.Add(_fieldTable)
        End If
        If TypeOf ctl Is TextBox OrElse TypeOf ctl Is UltraCombo Then ctl.Width = 150
        _fieldTable.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, _fieldTable.RowCount)
        _fieldTable.Controls.Add(ctl, 1, _fieldTable.RowCount)
        _fieldTable.RowCount += 1
        Return ctl
    End Function

    ''' <summary>
    ''' Binds a lookup combo to the query's rows behind a blank first row, which means no filter.
    ''' </summary>
    Protected Sub FillLookupCombo(comboBox As UltraCombo, sql As String, keyColumn As String)
        Dim ds As New DataSet
        If Program.CommonDB.OpenDataSet(sql, ds, "Lookup") = True Then
            Dim dt As DataTable = ds.Tables("Lookup")
            If dt Is Nothing Then dt = New DataTable
            If Not dt.Columns.Contains(keyColumn) Then dt.Columns.Add(keyColumn)
            Dim dr As DataRow = dt.NewRow
            dr(keyColumn) = String.Empty
            dt.Rows.InsertAt(dr, 0)
            With comboBox
                SWUtilities.SetDefaultBackColor(comboBox)
                .DisplayMember = keyColumn
                .ValueMember = keyColumn
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Puts every text box, check box, number box, date combo and lookup combo of the panel back to
    ''' empty (lookup combos to their blank first row).
    ''' </summary>
    Protected Sub ClearSearchFields()
        If _fieldTable Is Nothing Then Exit Sub
        For Each ctl As Control In _fieldTable.Controls
            If TypeOf ctl Is TextBox Then
                ctl.Text = String.Empty
            ElseIf TypeOf ctl Is CheckBox Then
                DirectCast(ctl, CheckBox).Checked = False
            ElseIf TypeOf ctl Is NumericUpDown Then
                DirectCast(ctl, NumericUpDown).Value = 0
            ElseIf TypeOf ctl Is Infragistics.Win.UltraWinSchedule.UltraCalendarCombo Then
                DirectCast(ctl, Infragistics.Win.UltraWinSchedule.UltraCalendarCombo).Value = ""
            ElseIf TypeOf ctl Is UltraCombo AndAlso DirectCast(ctl, UltraCombo).Rows.Count > 0 Then
                DirectCast(ctl, UltraCombo).SelectedRow = DirectCast(ctl, UltraCombo).Rows.GetRowAtVisibleIndex(0)
            End If
        Next
    End Sub

    Protected Const UsersLookupSQL As String = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"

End Class
