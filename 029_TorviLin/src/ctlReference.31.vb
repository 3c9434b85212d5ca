' Builds a tab-strip field control from one row of the arrColumns property table and limits which
' of its tabs can be selected. SetTabProperties places a TabControl on a page of tabReference. It
' sizes and positions it from twip values, splits a pipe-delimited caption list into tab pages and
' wires drag, mouse and drawing handlers. The control's Tag holds the row index, which links it to
' arrFieldProp. Tab_Selecting reads the row's flag collection there to cancel a switch to a tab
' whose controls are not built.
Imports System.Windows.Forms
Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports CommonDBLayer

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Form Design"
    ''' <summary>
    ''' arrColumns is indexed by field row and property column; the control is added to the
    ''' tabReference page named in column 20 before it is positioned, and the new control is
    ''' returned.
    ''' </summary>
    Private Function SetTabProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As TabControl

        Dim tblTab As New TabControl
        Dim tt As ToolTip = m_FieldTip
        Dim intCt, intHyphen, intStartPt As Integer
        Dim pgCtl As TabPage
        Dim intNumColumns, tabCtlLeft As Integer

        With tblTab
            .ContextMenuStrip = FieldAttr
            .DrawMode = TabDrawMode.OwnerDrawFixed

            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(tblTab)
            .Visible = True
            ' TabIndex comes from column 43 when positive, otherwise intRow + 4.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            ' Top and Left are stored in twips and converted to pixels; Left falls back to 2305
            ' twips when column 19 is not positive.
            If NC(arrColumns(intRow, 18)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, 18))
            If NC(arrColumns(intRow, 19)) > 0 Then .Left = Twips2Pixel(arrColumns(intRow, 19)) Else .Left = Twips2Pixel(2305)
            ' The row index in Tag is how Tab_Selecting finds this field's entries in
            ' arrFieldProp.
            .Tag = intRow
            tt.SetToolTip(tblTab, arrColumns(intRow, 2))
            .Width = Twips2Pixel(1000)       'control width default
            If NC(arrColumns(intRow, 3)) <> 0 Then .Width = Twips2Pixel(arrColumns(intRow, 3))  'if width is given then set it
            .Height = Twips2Pixel(1000)       'control height default
            If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4)) 'if height is given then set it
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, _
                        (CC(arrColumns(intRow, 35))), "Microsoft Sans Serif"), _
                        IIf(NC(arrColumns(intRow, 36)) > 0, _
                            NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), _
                        (CC(arrColumns(intRow, 38)) = "Y"), _
                        False)

            '..field names are split into entries on tab control
            intNumColumns = IIf(NC(arrColumns(intRow, 41)) = 0, NC(arrColumns(intRow, 40)), NC(arrColumns(intRow, 41)))
            ' intNumColumns is tabs per header line: column 41, or the total tab count in column
            ' 40 when 41 is zero.
            .SizeMode = TabSizeMode.Fixed
            arrFieldProp(intRow, 47) = 1

            ' arrFieldProp(row, 47) records header line count, e.g. 7 tabs at 3 per line gives
            ' Ceiling(7/3) = 3 lines.
            If NC(arrColumns(intRow, 40)) > intNumColumns Then
                'If value is given for number of tabs then display 1 line for each tab (even if they overflow the edge of control)
                arrFieldProp(intRow, 47) = Math.Ceiling(NC(arrColumns(intRow, 40)) / intNumColumns)

                .Multiline = True
            End If

            intHyphen = 1
            intStartPt = 1

            For intCt = 1 To NC(arrColumns(intRow, 40))

                pgCtl = New TabPage
                With pgCtl

                    .AllowDrop = AllowMove        'set to True if tab is allowed to move
                    .Tag = intRow

                    ' intStartPt moves past each pipe; once none remain the rest of the string is
                    ' reused, so "A|B" with three tabs yields captions A, B, B.
                    intHyphen = InStr(intStartPt, CC(arrColumns(intRow, 29)), "|")

                    If intHyphen > 0 Then
                        .Text = Trim(Mid(CC(arrColumns(intRow, 29)), intStartPt, (intHyphen - intStartPt)))
                        intStartPt = intHyphen + 1
                    Else
                        .Text = Trim(Mid(CC(arrColumns(intRow, 29)), intStartPt))
                    End If

                    AddHandler .DragEnter, AddressOf PASS_DragEnter
                    AddHandler .DragDrop, AddressOf PASS_DragDrop
                    AddHandler .MouseDown, AddressOf PASS_MouseDown
                    AddHandler .MouseMove, AddressOf PASS_MouseMove
                    AddHandler .MouseUp, AddressOf PASS_MouseUp
                End With
                tblTab.TabPages.Add(pgCtl)
            Next

            'set tab width from number of tabs possible across tab control
            tabCtlLeft = CInt(Math.Truncate((tblTab.Width - 2) / intNumColumns) - 1) 'width of the tabs
            tblTab.ItemSize = New System.Drawing.Size(tabCtlLeft, 18)

            ' Handlers are attached only after this, so selecting the first tab here raises
            ' neither TAB_Click nor Tab_Selecting.
            .SelectedIndex = 0
        End With

        AddHandler tblTab.SelectedIndexChanged, AddressOf TAB_Click
        AddHandler tblTab.DoubleClick, AddressOf PASS_DoubleClick
        AddHandler tblTab.MouseDown, AddressOf PASS_MouseDown
        AddHandler tblTab.MouseMove, AddressOf PASS_MouseMove
        AddHandler tblTab.MouseUp, AddressOf PASS_MouseUp
        AddHandler tblTab.Selecting, AddressOf Tab_Selecting
        AddHandler tblTab.DrawItem, AddressOf Tab_DrawItem

        SetTabProperties = tblTab

    End Function

    Private Sub Tab_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)

        'only allow tab selection if tab has associated controls built
        Dim tabCtl As TabControl = CType(sender, TabControl)

        ' Column 48 holds a 1-based collection with one entry per tab, hence SelectedIndex + 1; a
        ' False Value cancels the switch, and with no collection every tab can be selected.
        If Not IsNothing(arrFieldProp(tabCtl.Tag, 48)) Then
            If Not CType(arrFieldProp(tabCtl.Tag, 48), Collection)(tabCtl.SelectedIndex + 1).Value Then
                e.Cancel = True
            End If
        End If

    End Sub
#End Region

End Class
