' Stretches flagged user-defined field controls and grids to fill their parent containers, and
' builds default values plus a SQL filter for a child table from the controls linked to a parent
' record. Both methods read the shared array arrFieldProp, where each row describes one field and
' column 44 holds its live control. Resizing runs in three passes: tab and frame containers first,
' then single fields, then the grids in arrGridProp. Because containers go first, fields and grids
' placed inside a tab or frame measure against its new height.
Imports VB = Microsoft.VisualBasic

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only rows with column 35 set to "Y" are touched. Column 36 is an optional bottom margin in
    ''' twips, converted to pixels. Every size passes through Utility.Max with 0, so a control whose
    ''' top lies below its parent's bottom gets zero size rather than a negative one.
    ''' </summary>
    Private Sub ResizeUDFControls()
        Dim i As Long
        Dim j As Integer
        Dim d As Control
        Dim l As Label
        Dim dv As DataGridView
        Dim tab As TabControl
        Dim k, m As Integer

        If IsNothing(arrFieldProp) Then Exit Sub 'Nothing loaded as control array

        For j = 0 To UBound(arrFieldProp, 1)
            If Not IsNothing(arrFieldProp(j, 44)) Then
                If arrFieldProp(j, 35) = "Y" Then
                    ' The default container margin is 2 pixels. With parent height 400, top 20 and
                    ' margin 2, the new height is 400 - 20 - 2 = 378.
                    i = 2
                    If arrFieldProp(j, 36) > 0 Then i = Utility.Twips2Pixel(arrFieldProp(j, 36))
                    d = arrFieldProp(j, 44)
                    Select Case arrFieldProp(j, 1)
                        Case "T"
                            tab = d
                            tab.Height = Utility.Max(d.Parent.Height - d.Top - (i), 0)
                            ' In form-only mode the left offset is mirrored on the right. A parent
                            ' width of 500 and left of 10 give a width of 480.
                            If bolFormOnly Then tab.Width = Utility.Max(d.Parent.Width - (d.Left * 2), 0)
                            m = tab.TabPages.Count
                            For k = 0 To m - 1
                                ' Each tab page is fitted inside the resized tab, 3 pixels short
                                ' of its bottom edge.
                                tab.TabPages.Item(k).Height = Utility.Max(tab.Height - tab.TabPages.Item(k).Top - 3, 0)
                                If bolFormOnly Then tab.TabPages.Item(k).Width = Utility.Max(tab.Width - (tab.TabPages.Item(k).Left * 2), 0)
                            Next
                        Case "F"
                            d.Height = Utility.Max(d.Parent.Height - d.Top - i, 0)

                            If bolFormOnly Then d.Width = Utility.Max(d.Parent.Width - (d.Left * 2), 0)
                    End Select
                End If
            End If
        Next j

        For j = 0 To UBound(arrFieldProp, 1)

            If Not IsNothing(arrFieldProp(j, 44)) Then
                ' Type "U" joins this pass only when column 43 is numerically zero.
                If InStr("P|O|H|L|C|N|S|A|D|M", arrFieldProp(j, 1)) > 0 Or (arrFieldProp(j, 1) = "U" And Utility.NC(arrFieldProp(j, 43)) = 0) Then
                    If arrFieldProp(j, 35) = "Y" Then
                        ' Fields use a default margin of 6 pixels instead of the containers' 2.
                        i = 6
                        If arrFieldProp(j, 36) > 0 Then i = Utility.Twips2Pixel(arrFieldProp(j, 36))
                        d = arrFieldProp(j, 44)
                        Select Case arrFieldProp(j, 1)
                            Case "P", "M"
                                d.Height = Utility.Max(d.Parent.Height - d.Top - i, 0)

                                If bolFormOnly Then d.Width = Utility.Max(d.Parent.Width - (d.Left * 2), 0)
                            ' These types keep their height and are moved to the bottom instead.
                            ' With parent height 300, height 20 and margin 6, the new top is 274.
                            Case "U", "O", "H", "L", "C", "N", "S", "A", "D"
                                d.Top = Utility.Max(d.Parent.Height - d.Height - i, 0)
                        End Select

                        ' Column 45 holds an optional label. For a memo with column 29 set to "N",
                        ' the label sits just above the control. Otherwise its top is placed
                        ' SnapToIncr below the control's top.
                        If Not IsNothing(arrFieldProp(j, 45)) Then
                            l = arrFieldProp(j, 45)
                            If arrFieldProp(j, 1) = "M" And arrFieldProp(j, 29) = "N" Then
                                l.Top = d.Top - l.Height - SnapToIncr
                            Else
                                l.Top = d.Top + SnapToIncr
                            End If
                        End If
                    End If
                End If
            End If
        Next j


        'Grids
        If IsNothing(arrGridProp) = False Then
            For j = 0 To UBound(arrGridProp, 1)
                If arrGridProp(j, 10) = "Y" Then
                    dv = arrGridProp(j, 13)
                    ' For a grid row whose column 0 is "N", the margin becomes the height of the
                    ' control in column 14 plus 9. A 23-pixel control gives 32 pixels. Otherwise a
                    ' positive column 11 is used as pixels, with no twips conversion.
                    i = 7
                    If arrGridProp(j, 0) = "N" Then
                        i = arrGridProp(j, 14).Height + 3 + 6
                    ElseIf arrGridProp(j, 11) > 0 Then
                        i = arrGridProp(j, 11)
                    End If
                    dv.Height = Utility.Max(dv.Parent.Height - dv.Top - i, 0)

                    If bolFormOnly Then dv.Width = Utility.Max(dv.Parent.Width - (dv.Left * 2), 0)
                    ' This call comes after the grid's height and width are final.
                    ResizeGridButtons(dv, j)

                End If
            Next j
        End If
    End Sub
    ''' <summary>
    ''' Each parent filter row pairs a field key (column 0) with a child column name (column 1). For
    ''' each field row whose column 16 is "N" and whose key matches, the control's current value is
    ''' added to the result under the child column name. The returned where clause gets
    ''' "child.column = value" for that field. If several field rows match one key, each adds its
    ''' own entry.
    ''' </summary>
    Private Function GetNewDefaults(arrParentFilter As Object, strChildTableName As String, ByRef strWhereClause As String) As DefFields

        Dim i, j, vInt As Integer

        Dim rv As DefFields = New DefFields
        Dim f As Field = New Field

        ' The ByRef clause is cleared first, so a caller's earlier text never leaks into the
        ' result.
        strWhereClause = ""
        If IsNothing(arrParentFilter) = False Then
            For vInt = 0 To UBound(arrParentFilter, 1)

                For j = 0 To UBound(arrFieldProp, 1)

                    If arrFieldProp(j, 16) = "N" AndAlso arrFieldProp(j, 0) = arrParentFilter(vInt, 0) Then
                        Select Case arrFieldProp(j, 1)
                            Case "M"
                                Dim txt As VBP_Controls.ctlMemo
                                txt = arrFieldProp(j, 44)
                                rv.Add(arrParentFilter(vInt, 1), txt.Text, "")
                                ' Memo text is quoted by hand, with each single quote doubled, so
                                ' O'Neil becomes 'O''Neil'.
                                strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = '" & Replace(txt.Text, "'", "''") & "' AND "
                            Case "C"
                                ' Column 9 set to "Y" means the field is a lookup control rather
                                ' than a text box.
                                If arrFieldProp(j, 9) <> "Y" Then
                                    Dim txt As VBP_Controls.clsTextBox
                                    txt = arrFieldProp(j, 44)
                                    rv.Add(arrParentFilter(vInt, 1), txt.Text, "")
                                    ' The text box value is formatted through
                                    ' CommonRef.SQLFieldType, which receives the field type,
                                    ' columns 12 and 26 and the database type.
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = " & CommonRef.SQLFieldType(txt.Text, arrFieldProp(j, 1), arrFieldProp(j, 12), arrFieldProp(j, 26), intDBType, Nothing, "N", "") & " AND "
                                Else
                                    Dim u As VBP_Lookup.ctlLookup
                                    u = arrFieldProp(j, 44)
                                    rv.Add(arrParentFilter(vInt, 1), u.Value, "")
                                    ' Appending "" turns a Nothing value into an empty string
                                    ' before quoting.
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = '" & Replace(u.Value & "", "'", "''") & "' AND "
                                End If
                            Case "D"
                                Dim dt As VBP_Controls.ctlDateBox
                                dt = arrFieldProp(j, 44)
                                rv.Add(arrParentFilter(vInt, 1), dt.Value, "")
                                strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = " & CommonRef.SQLFieldType(dt.Value, arrFieldProp(j, 1), arrFieldProp(j, 12), arrFieldProp(j, 26), intDBType, Nothing, "N", "") & " AND "
                            Case "N", "S", "A"
                                If arrFieldProp(j, 9) <> "Y" Then
                                    Dim txt As VBP_Controls.ctlDoubleBox
                                    txt = arrFieldProp(j, 44)
                                    rv.Add(arrParentFilter(vInt, 1), txt.Value, "")
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = " & CommonRef.SQLFieldType(txt.Value, arrFieldProp(j, 1), arrFieldProp(j, 12), arrFieldProp(j, 26), intDBType, Nothing, "N", "") & " AND "
                                Else
                                    Dim u As VBP_Lookup.ctlLookup
                                    u = arrFieldProp(j, 44)
                                    rv.Add(arrParentFilter(vInt, 1), u.Value, "")
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = " & CommonRef.SQLFieldType(u.Value, arrFieldProp(j, 1), arrFieldProp(j, 12), arrFieldProp(j, 26), intDBType, Nothing, "N", "") & " AND "
                                End If
                            Case "B"
                                Dim cb As System.Windows.Forms.CheckBox
                                cb = arrFieldProp(j, 44)
                                rv.Add(arrParentFilter(vInt, 1), cb.Checked, "")
                                ' A checkbox is stored as a Boolean in the defaults but compared
                                ' as 'Y' or 'N' in SQL.
                                strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(vInt, 1) & " = '" & IIf(cb.Checked, "Y", "N") & "' AND "
                        End Select
                    End If

                Next j
            Next
        End If

        If strWhereClause <> "" Then
            ' This drops the trailing " AND " of five characters, so "T.a = 1 AND " becomes "T.a =
            ' 1".
            strWhereClause = VB.Left(strWhereClause, Len(strWhereClause) - 5)
        End If

        GetNewDefaults = rv
        rv = Nothing
        f = Nothing

    End Function
End Class
