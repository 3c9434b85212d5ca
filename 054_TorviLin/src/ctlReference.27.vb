' Builds a tab control for one row of a column-definition array and places it on a page of
' tabReference, taking position, size, font, tab index and page captions from that row's cells.
' The row number is stored in the control's and each page's Tag, and Tab_Selecting uses it to look
' up per-row state in arrFieldProp. SetTabProperties also writes the number of tab rows to
' arrFieldProp(intRow, 47). Tab_Selecting reads a collection from arrFieldProp(intRow, 48) to
' decide whether a page may be selected.
Imports Legacy.Lookup
Imports Legacy.Search
Imports Legacy.Search.Search
Imports Legacy.CommonDBLayer
Imports System.Math
Imports Legacy.Controls
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports Legacy.Controls.Common
Imports Legacy.ControlsV7

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the control after it has already been added to the tabReference page named by column
    ''' 20, so callers need not add it again.
    ''' </summary>
    Private Function SetTabProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As TabControl
        Dim objTab As New TabControl
        Dim objPage As TabPage
        Dim ToolTip1 As New ToolTip()
        Dim intCol, intStartPos, intColPos, intX As Integer

        With objTab
            .ContextMenuStrip = FieldAttr
            .DrawMode = TabDrawMode.OwnerDrawFixed
            tabReference.TabPages(arrColumns(intRow, 20)).Controls.Add(objTab)
            .Visible = True
            ' A positive value in column 43 sets the tab order; otherwise the row number plus 4 is
            ' used.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            ' Tab_Selecting uses this row number to index arrFieldProp.
            .Tag = intRow
            ToolTip1.SetToolTip(objTab, arrColumns(intRow, 2))
            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 4)) <> 0 Then .Height = Twips2Pixel(arrColumns(intRow, 4))
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                               IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), _
                               (CC(arrColumns(intRow, 37)) = "Y"), _
                               (CC(arrColumns(intRow, 38)) = "Y"), _
                               False)

            ' This is the number of tabs per row: column 41 when set, otherwise the page count in
            ' column 40, which keeps all tabs on one row. For example, 7 pages with column 41 at 0
            ' gives 7.
            intColPos = IIf(NC(arrColumns(intRow, 41)) = 0, NC(arrColumns(intRow, 40)), NC(arrColumns(intRow, 41)))
            .SizeMode = TabSizeMode.Fixed
            ' The default is one tab row. It is only raised when a per-row limit is set and the
            ' page count exceeds it.
            arrFieldProp(intRow, 47) = 1
            If NC(arrColumns(intRow, 41)) > 0 AndAlso NC(arrColumns(intRow, 40)) > NC(arrColumns(intRow, 41)) Then
                ' The row count is pages / per-row, rounded up. For example, 7 pages at 3 per
                ' row gives 2.33, which rounds up to 3. For 6 at 3 it is exactly
                ' 2.
                arrFieldProp(intRow, 47) = Math.Ceiling(NC(arrColumns(intRow, 40)) / NC(arrColumns(intRow, 41)))
                .Multiline = True
            End If
            intCol = 1
            intStartPos = 1
            For intX = 1 To NC(arrColumns(intRow, 40))
                objPage = New TabPage
                objPage.AllowDrop = AllowMove
                objPage.Tag = intRow
                ' Captions in column 29 are split on "|". For "A|B", the first pass finds "|" at
                ' 2, takes "A" and moves the start to 3. The next pass finds no "|" and takes the
                ' rest, "B". Because the start does not move once no "|" is found, any later pages
                ' repeat that last caption.
                intCol = InStr(intStartPos, CC(arrColumns(intRow, 29)), "|")
                If intCol > 0 Then
                    objPage.Text = Trim(Mid(CC(arrColumns(intRow, 29)), intStartPos, intCol - intStartPos))
                    intStartPos = intCol + 1
                Else
                    objPage.Text = Trim(Mid(CC(arrColumns(intRow, 29)), intStartPos))
                End If

                AddHandler objPage.DragEnter, AddressOf PASS_DragEnter
                AddHandler objPage.DragDrop, AddressOf PASS_DragDrop


                ' Add MouseDown event handler.
                AddHandler objPage.MouseDown, AddressOf PASS_MouseDown
                ' Add MouseMove event handler.
                AddHandler objPage.MouseMove, AddressOf PASS_MouseMove
                ' Add MouseUp event handler.
                AddHandler objPage.MouseUp, AddressOf PASS_MouseUp
                objTab.TabPages.Add(objPage)
            Next
            ' Each tab's width is the control width less 2, divided by the tabs per row,
            ' truncated, minus 1. For example, a width of 302 with 3 per row gives 100 - 1 = 99.
            ' The height is fixed at 18.
            intX = CInt(System.Math.Truncate((objTab.Width - 2) / intColPos) - 1)
            objTab.ItemSize = New Size(intX, 18)
            objTab.SelectedIndex = 0
        End With

        ' Add SelectedIndexChanged event handler.
        AddHandler objTab.SelectedIndexChanged, AddressOf TAB_Click
        ' Add DoubleClick event handler.
        AddHandler objTab.DoubleClick, AddressOf PASS_DoubleClick
        ' Add MouseDown event handler.
        AddHandler objTab.MouseDown, AddressOf PASS_MouseDown
        ' Add MouseMove event handler.
        AddHandler objTab.MouseMove, AddressOf PASS_MouseMove
        ' Add MouseUp event handler.
        AddHandler objTab.MouseUp, AddressOf PASS_MouseUp
        ' Add an event handler for the Selecting event.
        AddHandler objTab.Selecting, AddressOf Tab_Selecting
        ' Add DrawItem event handler.
        AddHandler objTab.DrawItem, AddressOf Tab_DrawItem
        Return objTab
    End Function


    ''' <summary>
    ''' Blocks a page change when that page's flag is false.
    ''' </summary>
    Private Sub Tab_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        Dim objtab As TabControl
        Dim objcol As Collection

        objtab = DirectCast(sender, TabControl)
        If Not IsNothing(arrFieldProp(objtab.Tag, 48)) Then
            objcol = arrFieldProp(objtab.Tag, 48)
            ' The Collection is 1-based, so SelectedIndex 0 reads item 1.
            If Not (objcol(objtab.SelectedIndex + 1).Value) Then
                ' Cancel the event.
                e.Cancel = True
            End If
        End If
    End Sub
End Class
