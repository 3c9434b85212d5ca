' Provides a dual-list picker built from two ListViews: callers fill them from delimited strings,
' and the user moves items between them with four buttons or by dragging. Each move rebuilds the
' item as a new ListViewItem in the target list, copying text, Tag and sub-items, then deletes the
' original and raises Change. The right list can be reordered with four sort buttons that work on
' its first selected item. ResizeMultiSelect lays out the lists and buttons again whenever the
' control resizes or Position or ShowSortButtons changes. Every public index and column number is
' 1-based and converted to 0-based inside each member.
Option Explicit On
''' <summary>
''' Out-of-range indexes are ignored by the getters, which return "", 0 or Nothing, and by the
''' setters; only the two Remove*Box methods show a message box instead.
''' </summary>
Public Class ctlMultiSelect

#Region " Methods "

    ''' <summary>
    ''' AddItem splits item descriptions on this delimiter. Each piece becomes the next column of
    ''' the item.
    ''' </summary>
    Private m_strColDelim As String = "|" 'used to seperate the columns with items when adding items

    ''' <summary>
    ''' Number of columns kept from each description and created in both lists. The Cols setter only
    ''' accepts values above zero.
    ''' </summary>
    Private m_intCols As Integer = 1

    ''' <summary>
    ''' 1-based column that LeftList reads and writes. The constructor sets it to 1, which means the
    ''' item Text.
    ''' </summary>
    Private m_intLeftListCol As Integer

    ''' <summary>
    ''' 1-based column that RightList reads and writes. The constructor sets it to 1.
    ''' </summary>
    Private m_intRightListCol As Integer

#Region " Add "

    ''' <summary>
    ''' Moves every left item to the end of the right list, in order. It always takes item 0 until
    ''' the left list is empty. A fresh item is built because a ListViewItem can belong to only one
    ''' ListView at a time.
    ''' </summary>
    Private Sub AddAll()
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim iCnt As Integer
        Dim ColCnt As Integer

        lst = Me.lstLeft

        Do While lst.Items.Count > 0
            lstItem = New ListViewItem

            lstItem.Text = lst.Items(0).Text
            lstItem.Tag = lst.Items(0).Tag
            ' Sub-item 0 holds the same text as Text, so copying starts at 1 to avoid a duplicate
            ' first column.
            For ColCnt = 1 To lst.Items(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.Items(0).SubItems(ColCnt))
            Next ColCnt

            Me.lstRight.Items.Add(lstItem)
            ' Removing index 0 shifts the next item to the front, so the loop ends exactly when
            ' the list is empty.
            lst.Items.RemoveAt(0)
        Loop

        lst = Nothing

        'if there is a change event then fire it
        RaiseEvent Change()

    End Sub

    ''' <summary>
    ''' Fills the item from v_strDescript one piece at a time: the first piece goes to Text and
    ''' later ones go to new sub-items. Pieces past Cols are dropped. Example with "a|b|c" and Cols
    ''' = 2: "a" becomes Text and "b" a sub-item; "c" is reached with ColNum = 3 and skipped.
    ''' </summary>
    Private Sub AddItem(ByRef r_lstItem As ListViewItem, ByVal v_strDescript As String)
        'adds an item to a ListView with the right column setup

        Dim lPos As Integer
        Dim ColNum As Integer = 1
        Dim lstLPos As Integer = 1

        ' InStr is 1-based and returns 0 when no delimiter follows lstLPos. A string with no
        ' delimiter therefore skips the loop and goes whole into Text.
        lPos = InStr(lstLPos, v_strDescript, Me.ColDelim)

        Do While lPos > 0

            If ColNum <= Me.Cols Then
                If ColNum = 1 Then
                    r_lstItem.Text = Mid(v_strDescript, lstLPos, lPos - lstLPos)
                Else
                    r_lstItem.SubItems.Add(Mid(v_strDescript, lstLPos, lPos - lstLPos))
                End If
            End If

            ColNum = ColNum + 1
            ' Next piece starts just past the delimiter. This assumes a one-character delimiter.
            lstLPos = lPos + 1
            lPos = InStr(lstLPos, v_strDescript, Me.ColDelim)
        Loop

        ' Handles the last piece after the final delimiter, or the whole string when there was
        ' none, if a column slot is still free.
        If ColNum <= Me.Cols Then
            If ColNum = 1 Then
                r_lstItem.Text = Mid(v_strDescript, lstLPos)
            Else
                r_lstItem.SubItems.Add(Mid(v_strDescript, lstLPos))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index is 1-based. An out-of-range value shows a message box and changes nothing. Change is
    ''' not raised.
    ''' </summary>
    Public Sub RemoveItemLeftBox(ByVal Index As Integer)

        Index = Index - 1

        With Me.lstLeft
            ' And evaluates both sides, which is harmless here because both comparisons are plain
            ' integer tests.
            If Index >= 0 And Index <= .Items.Count - 1 Then
                .Items.RemoveAt(Index)
            Else
                MsgBox("Index does not exist!", MsgBoxStyle.Exclamation)
            End If
        End With

    End Sub

    Public Sub RemoveItemRightBox(ByVal Index As Integer)

        Index = Index - 1

        With Me.lstRight
            If Index >= 0 And Index <= .Items.Count - 1 Then
                .Items.RemoveAt(Index)
            Else
                MsgBox("Index does not exist!", MsgBoxStyle.Exclamation)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds the item through AddItem and always appends it to the end of the left list, because
    ''' both branches create the same new item. Change is not raised.
    ''' </summary>
    Public Sub AddItemLeftBox(ByVal v_strDescript As String, Optional ByVal Index As Integer = -1, Optional ByVal varItemData As Object = Nothing)
        'add an item in the left box

        Dim lstItem As ListViewItem

        If Index = -1 Then
            lstItem = New ListViewItem
        Else
            'so far index is not supported
            lstItem = New ListViewItem
        End If

        AddItem(lstItem, v_strDescript)

        ' Tag is left unset when no data is given, so later reads of the data return Nothing.
        If Not IsNothing(varItemData) Then lstItem.Tag = varItemData

        Me.lstLeft.Items.Add(lstItem)

    End Sub

    ''' <summary>
    ''' Same as AddItemLeftBox but appends to the right list.
    ''' </summary>
    Public Sub AddItemRightBox(ByVal v_strDescript As String, Optional ByVal Index As Integer = -1, Optional ByVal varItemData As Object = Nothing)
        'add an item in the right box

        Dim lstItem As ListViewItem

        If Index = -1 Then
            lstItem = New ListViewItem
        Else
            'so far index is not supported
            lstItem = New ListViewItem
        End If

        AddItem(lstItem, v_strDescript)

        If Not IsNothing(varItemData) Then lstItem.Tag = varItemData

        Me.lstRight.Items.Add(lstItem)

    End Sub

    ''' <summary>
    ''' Default property, so the control can be indexed directly. It reads or sets the Tag of the
    ''' 1-based left item.
    ''' </summary>
    Default Public Property LeftItemData(ByVal Index As Integer) As Object
        'return the data assosiated with that item in the box
        Get
            Index = Index - 1

            ' Out-of-range reads return 0 rather than Nothing, so callers cannot tell a missing
            ' item from an item whose data is 0.
            LeftItemData = 0

            With lstLeft
                If Index >= 0 And Index <= .Items.Count - 1 Then
                    LeftItemData = .Items(Index).Tag
                Else

                End If
            End With

        End Get
        Set(ByVal vNewValue As Object)

            ' Writes to an index outside the list are silently ignored.
            Index = Index - 1

            With lstLeft
                If Index >= 0 And Index <= .Items.Count - 1 Then
                    .Items(Index).Tag = vNewValue
                Else

                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' Same as LeftItemData for the right list, but it is not the default property.
    ''' </summary>
    Public Property RightItemData(ByVal Index As Integer) As Object
        'return the data assosiated with that item in the box

        Get
            Index = Index - 1

            RightItemData = 0

            With lstRight
                If Index >= 0 And Index <= .Items.Count - 1 Then
                    RightItemData = .Items(Index).Tag
                Else

                End If
            End With

        End Get
        Set(ByVal vNewValue As Object)

            Index = Index - 1

            With lstRight
                If Index >= 0 And Index <= .Items.Count - 1 Then
                    .Items(Index).Tag = vNewValue
                Else

                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' Moves only the selected left items to the end of the right list, keeping their relative
    ''' order. Drag and drop onto the right list also calls it.
    ''' </summary>
    Private Sub AddPart()
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim iCnt As Integer
        Dim ColCnt As Integer

        lst = Me.lstLeft

        iCnt = 0
        Do While iCnt <= lst.Items.Count - 1
            If lst.Items(iCnt).Selected Then
                lstItem = New ListViewItem

                lstItem.Text = lst.Items(iCnt).Text
                lstItem.Tag = lst.Items(iCnt).Tag
                For ColCnt = 1 To lst.Items(iCnt).SubItems.Count - 1
                    lstItem.SubItems.Add(lst.Items(iCnt).SubItems(ColCnt))
                Next ColCnt

                Me.lstRight.Items.Add(lstItem)
                ' RemoveAt shifts later items down by one. Stepping iCnt back makes the next pass
                ' test the item that just moved into this slot. Example: with items 0 and 1
                ' selected, item 1 becomes item 0 after the first removal and is still moved.
                lst.Items.RemoveAt(iCnt)
                iCnt = iCnt - 1
            End If
            iCnt = iCnt + 1
        Loop

        lst = Nothing

        'if there is a change event then fire it
        RaiseEvent Change()

    End Sub

    ''' <summary>
    ''' The Clear methods do not raise Change.
    ''' </summary>
    Public Sub ClearAll()
        'clear both ListBoxes
        Me.lstLeft.Items.Clear()
        Me.lstRight.Items.Clear()
    End Sub

    Public Sub ClearLeftList()
        'clear the left listbox only
        Me.lstLeft.Items.Clear()
    End Sub

    Public Sub ClearRightList()
        'clear the right listbox only
        Me.lstRight.Items.Clear()
    End Sub

#End Region

#Region " Remove "

    ''' <summary>
    ''' Mirror of AddAll: empties the right list into the end of the left list, one item at a time.
    ''' </summary>
    Private Sub RemoveAll()
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim iCnt As Integer
        Dim ColCnt As Integer

        lst = Me.lstRight

        Do While lst.Items.Count > 0
            lstItem = New ListViewItem

            lstItem.Text = lst.Items(0).Text
            lstItem.Tag = lst.Items(0).Tag
            For ColCnt = 1 To lst.Items(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.Items(0).SubItems(ColCnt))
            Next ColCnt

            Me.lstLeft.Items.Add(lstItem)
            lst.Items.RemoveAt(0)
        Loop

        lst = Nothing

        'if there is a change event then fire it
        RaiseEvent Change()

    End Sub

    ''' <summary>
    ''' Mirror of AddPart: moves the selected right items to the left list. The Remove button and a
    ''' drop on the left list both call it.
    ''' </summary>
    Private Sub RemovePart()
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim iCnt As Integer
        Dim ColCnt As Integer

        lst = Me.lstRight

        iCnt = 0
        Do While iCnt <= lst.Items.Count - 1
            If lst.Items(iCnt).Selected Then
                lstItem = New ListViewItem

                lstItem.Text = lst.Items(iCnt).Text
                lstItem.Tag = lst.Items(iCnt).Tag
                For ColCnt = 1 To lst.Items(iCnt).SubItems.Count - 1
                    lstItem.SubItems.Add(lst.Items(iCnt).SubItems(ColCnt))
                Next ColCnt
                Me.lstLeft.Items.Add(lstItem)
                lst.Items.RemoveAt(iCnt)
                ' Same index step-back as in AddPart, so adjacent selected items are not skipped.
                iCnt = iCnt - 1
            End If
            iCnt = iCnt + 1
        Loop

        lst = Nothing

        'if there is a change event then fire it
        RaiseEvent Change()

    End Sub

#End Region

    ''' <summary>
    ''' Lays out both lists and the button column or row for the current Position. The constants 6,
    ''' 12 and 18 are the gaps between four buttons spaced 6 apart. In TopBotton mode the move
    ''' buttons are always hidden. In LeftRight mode nothing is laid out while Width is 0.
    ''' </summary>
    Private Sub ResizeMultiSelect()
        Dim lWidth As Long, lLeft As Long
        Dim lHeight As Long, lTop As Long
        Dim lButtonWidth As Long, lGap As Long

        If Position() = PositionType.TopBotton Then
            lButtonWidth = 31
            lLeft = (Me.Width - 142) \ 2
            lLeft = IIf(lLeft < 0, 0, lLeft)
            lLeft = lLeft + (lButtonWidth * 3) + 18

            ' Despite its name, lWidth holds the height of each list here. Example: Height 300 and
            ' button height 30 give (300 - 20 - 30) \ 2 = 125. The right list then starts at 125 +
            ' 20 + 30 = 175 and ends at 300.
            lWidth = (Me.Height - 20 - cmdAdd.Height) \ 2

            lstLeft.SetBounds(0, 0, Me.Width, lWidth)
            lstRight.SetBounds(0, lWidth + 20 + cmdAdd.Height, Me.Width, lWidth)

            'center the buttons
            cmdAdd.Top = lWidth + 10
            ' All four buttons sit 10 pixels below the upper list, in the middle of the 20-pixel
            ' margin plus button height.
            cmdRemove.Top = lWidth + 10
            cmdAddAll.Top = lWidth + 10
            cmdRemoveAll.Top = lWidth + 10

            lButtonWidth = cmdAdd.Width

            ' Centers a row of four buttons with three 6-pixel gaps (4w + 18 wide), clamped at 0.
            ' Example: Width 200 and w = 31 give (200 - 142) \ 2 = 29, so the buttons start at 29,
            ' 66, 103 and 140.
            lLeft = (Me.Width - ((lButtonWidth * 4) + 18)) \ 2
            lLeft = IIf(lLeft < 0, 0, lLeft)

            cmdAddAll.Left = lLeft
            cmdAdd.Left = lLeft + (lButtonWidth * 1) + 6
            cmdRemove.Left = lLeft + (lButtonWidth * 2) + 12
            cmdRemoveAll.Left = lLeft + (lButtonWidth * 3) + 18

            cmdMoveUp.Visible = False
            cmdMoveDown.Visible = False
            cmdMoveTop.Visible = False
            cmdMoveBottom.Visible = False
            lblMove.Visible = False

        Else
            'keep the columns bigger for the smaller ones and the listboxes smaller
            If Me.Width > 0 Then
                ' lButtonWidth is computed here but not read again in this branch.
                lButtonWidth = (Me.Height - 110) \ 2
                lButtonWidth = IIf(lButtonWidth < 0, 0, lButtonWidth)
                lButtonWidth = lButtonWidth + 69 + 18
                If m_blnShowSortButtons Then
                    ' With sort buttons shown, space for the button and a 3-pixel gap next to the
                    ' move label comes off the width before halving. Example: Width 400 and a
                    ' 30-wide button with no sort column give (400 - 50) \ 2 = 175, so the right
                    ' list starts at 205.
                    lWidth = (Me.Width - 20 - cmdAdd.Width - 3 - lblMove.Width) \ 2
                Else
                    lWidth = (Me.Width - 20 - cmdAdd.Width) \ 2
                End If

                lstLeft.SetBounds(0, 0, lWidth, Me.Height)
                lstRight.SetBounds(lWidth + 20 + cmdAdd.Width, 0, lWidth, Me.Height)
                'center the buttons

                cmdAdd.Left = lWidth + 10
                cmdRemove.Left = lWidth + 10
                cmdAddAll.Left = lWidth + 10
                cmdRemoveAll.Left = lWidth + 10

                lGap = cmdAdd.Height

                ' lLeft is reused as a vertical offset that centers a column of four buttons with
                ' 6-pixel gaps, clamped at 0 on a short control.
                lLeft = (Me.Height - ((lGap * 4) + 18)) \ 2
                lLeft = IIf(lLeft < 0, 0, lLeft)

                cmdAddAll.Top = lLeft
                cmdAdd.Top = lLeft + (lGap * 1) + 6
                cmdRemove.Top = lLeft + (lGap * 2) + 12
                cmdRemoveAll.Top = lLeft + (lGap * 3) + 18

                If m_blnShowSortButtons Then
                    cmdMoveUp.Visible = True
                    cmdMoveDown.Visible = True
                    cmdMoveTop.Visible = True
                    cmdMoveBottom.Visible = True
                    lblMove.Visible = True

                    ' The sort column sits 3 pixels right of the right list, which is why that
                    ' width was reserved above.
                    cmdMoveUp.Left = lstRight.Left + lstRight.Width + 3
                    cmdMoveDown.Left = lstRight.Left + lstRight.Width + 3
                    cmdMoveTop.Left = lstRight.Left + lstRight.Width + 3
                    cmdMoveBottom.Left = lstRight.Left + lstRight.Width + 3

                    lblMove.Left = lstRight.Left + lstRight.Width + 3

                    lGap = cmdAdd.Height

                    ' Centers four buttons plus the label, with four 6-pixel gaps between the five
                    ' controls (24 in total).
                    lLeft = (Me.Height - ((lGap * 4) + 24 + lblMove.Height)) \ 2
                    lLeft = IIf(lLeft < 0, 0, lLeft)

                    cmdMoveTop.Top = lLeft
                    cmdMoveUp.Top = lLeft + (lGap * 1) + 6
                    lblMove.Top = lLeft + (lGap * 2) + 12
                    ' Down starts 6 pixels below the label, which itself starts at lLeft + 2 gaps
                    ' + 12. That is why the label height is added to the last two buttons.
                    cmdMoveDown.Top = lLeft + (lGap * 2) + 18 + lblMove.Height
                    cmdMoveBottom.Top = lLeft + (lGap * 3) + 24 + lblMove.Height
                Else
                    cmdMoveUp.Visible = False
                    cmdMoveDown.Visible = False
                    cmdMoveTop.Visible = False
                    cmdMoveBottom.Visible = False
                    lblMove.Visible = False
                End If
            End If
        End If
    End Sub


#End Region

#Region " CONTROL EVENTS "


    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        AddPart()

    End Sub

    Private Sub cmdAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddAll.Click

        AddAll()

    End Sub

    Private Sub cmdMoveBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveBottom.Click

        TopBottom(False)

    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click

        MoveItem(False)

    End Sub

    Private Sub cmdMoveTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveTop.Click

        TopBottom(True)

    End Sub

    ''' <summary>
    ''' Moves the first selected right item to the top (bolUp) or to the bottom of the right list.
    ''' Moving up is skipped when the item is already first. Moving down always re-appends it, even
    ''' when it is already last.
    ''' </summary>
    Private Sub TopBottom(ByVal bolUp As Boolean)
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim lPos As Integer
        Dim iCnt As Integer

        lst = Me.lstRight

        ' Without a selection there is nothing to move, and Change is not raised.
        If lst.SelectedItems.Count = 0 Then Exit Sub

        lPos = lst.SelectedItems.Item(0).Index

        If bolUp And lPos > 0 And lPos <= lst.Items.Count - 1 Then
            lstItem = New ListViewItem
            lstItem.Text = lst.SelectedItems.Item(0).Text
            lstItem.Tag = lst.SelectedItems.Item(0).Tag
            For iCnt = 1 To lst.SelectedItems.Item(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.SelectedItems.Item(0).SubItems(iCnt))
            Next iCnt
            lstRight.Items.Insert(0, lstItem)
            ' After the insert at 0, the original has shifted to lPos + 1. It is found again
            ' through SelectedItems because the new copy is not selected yet.
            lst.Items.RemoveAt(lst.SelectedItems.Item(0).Index)
            ' Selecting the copy lets repeated clicks keep acting on the same entry.
            lstItem.Selected = True
        ElseIf Not bolUp And lPos >= 0 And lPos <= lst.Items.Count - 1 Then
            lstItem = New ListViewItem
            lstItem.Text = lst.SelectedItems.Item(0).Text
            lstItem.Tag = lst.SelectedItems.Item(0).Tag
            For iCnt = 1 To lst.SelectedItems.Item(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.SelectedItems.Item(0).SubItems(iCnt))
            Next iCnt
            lstRight.Items.Insert(lstRight.Items.Count, lstItem)
            lst.Items.RemoveAt(lst.SelectedItems.Item(0).Index)
            lstItem.Selected = True
        End If

        'if there is a change event then fire it
        RaiseEvent Change()

        lst = Nothing

    End Sub

    ''' <summary>
    ''' Moves the first selected right item one place up or down by inserting a copy next to it and
    ''' deleting the original. The first item cannot move up and the last cannot move down.
    ''' </summary>
    Private Sub MoveItem(ByVal bolUp As Boolean)
        Dim lst As ListView
        Dim lstItem As ListViewItem
        Dim lPos As Integer
        Dim iCnt As Integer

        lst = Me.lstRight

        If lst.SelectedItems.Count = 0 Then Exit Sub

        lPos = lst.SelectedItems.Item(0).Index

        If bolUp And lPos > 0 And lPos <= lst.Items.Count - 1 Then
            lstItem = New ListViewItem
            lstItem.Text = lst.SelectedItems.Item(0).Text
            lstItem.Tag = lst.SelectedItems.Item(0).Tag
            For iCnt = 1 To lst.SelectedItems.Item(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.SelectedItems.Item(0).SubItems(iCnt))
            Next iCnt
            ' Inserting at lPos - 1 pushes the original to lPos + 1. Removing it leaves the copy
            ' at lPos - 1. Example: the item at 3 is inserted at 2, the original moves to 4 and is
            ' removed.
            lstRight.Items.Insert(lPos - 1, lstItem)
            lst.Items.RemoveAt(lst.SelectedItems.Item(0).Index)
            lstItem.Selected = True
        ElseIf Not bolUp And lPos >= 0 And lPos < lst.Items.Count - 1 Then
            lstItem = New ListViewItem
            lstItem.Text = lst.SelectedItems.Item(0).Text
            lstItem.Tag = lst.SelectedItems.Item(0).Tag
            For iCnt = 1 To lst.SelectedItems.Item(0).SubItems.Count - 1
                lstItem.SubItems.Add(lst.SelectedItems.Item(0).SubItems(iCnt))
            Next iCnt
            ' The copy goes at lPos + 2, after the following item, because the original still sits
            ' at lPos. Removing the original then leaves the copy at lPos + 1. Example: the item
            ' at 1 is inserted at 3 and the original at 1 is removed, so the copy ends up at 2.
            lstRight.Items.Insert(lPos + 2, lstItem)
            lst.Items.RemoveAt(lst.SelectedItems.Item(0).Index)
            lstItem.Selected = True
        End If

        'if there is a change event then fire it
        RaiseEvent Change()

        lst = Nothing

    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click

        MoveItem(True)

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click

        RemovePart()

    End Sub

    Private Sub cmdRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click

        RemoveAll()

    End Sub

    Private Sub lstLeft_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLeft.DoubleClick

        'fire the dbl click event for the left box
        RaiseEvent DblClickLeftBox()

    End Sub

    Private Sub lstLeft_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstLeft.DragDrop
        ' The drag data is the source ListView itself, as passed by the ItemDrag handlers. It is
        ' identified by its Name, so drops from other ListViews are ignored.
        Dim lst As ListView = CType(e.Data.GetData(GetType(ListView)), ListView)

        ' A drop from the right list moves the right list's current selection, not the single
        ' dragged item.
        If lst IsNot Nothing AndAlso lst.Name = "lstRight" Then
            RemovePart()
        End If

    End Sub

    Private Sub lstLeft_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstLeft.DragEnter
        Dim lst As ListView = CType(e.Data.GetData(GetType(ListView)), ListView)

        ' The Copy effect is set only for drags from the right list, so only those drags are
        ' accepted by the left list.
        If lst IsNot Nothing AndAlso lst.Name = "lstRight" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lstLeft_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstLeft.ItemDrag

        ' Passes the whole ListView rather than the dragged item. The drop handlers then act on
        ' the source's selected items.
        Me.lstLeft.DoDragDrop(lstLeft, DragDropEffects.Copy)

    End Sub

    Private Sub lstRight_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRight.DoubleClick

        'fire the dbl click event for the right box
        RaiseEvent DblClickRightBox()

    End Sub

    Private Sub lstRight_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstRight.DragDrop
        Dim lst As ListView = CType(e.Data.GetData(GetType(ListView)), ListView)

        ' A drop from the left list moves all selected left items through AddPart.
        If lst IsNot Nothing AndAlso lst.Name = "lstLeft" Then
            AddPart()
        End If
    End Sub

    Private Sub lstRight_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstRight.DragEnter
        Dim lst As ListView = CType(e.Data.GetData(GetType(ListView)), ListView)

        If lst IsNot Nothing AndAlso lst.Name = "lstLeft" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lstRight_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstRight.ItemDrag

        Me.lstRight.DoDragDrop(lstRight, DragDropEffects.Copy)

    End Sub

#End Region

#Region " Little Properties "

    ''' <summary>
    ''' Returns the item count boxed as Object.
    ''' </summary>
    Public ReadOnly Property RightListCount() As Object
        Get
            RightListCount = lstRight.Items.Count
        End Get
    End Property

    Public ReadOnly Property LeftListCount() As Object
        Get
            LeftListCount = lstLeft.Items.Count
        End Get
    End Property


    ''' <summary>
    ''' Returns the 1-based position of the first selected right item. When nothing is selected, the
    ''' loop runs to completion and the value is Count + 1. Example: 3 items and none selected give
    ''' 4; a selected item at index 1 gives 2.
    ''' </summary>
    Public ReadOnly Property RightListIndex() As Integer
        Get
            Dim iCnt As Integer

            iCnt = 0
            With lstRight
                For iCnt = 0 To .Items.Count - 1
                    If .Items(iCnt).Selected Then
                        RightListIndex = iCnt
                        Exit For
                    End If
                Next
            End With

            ' Exit For keeps iCnt at the found index, so this final assignment decides the result.
            RightListIndex = iCnt + 1
        End Get
    End Property

    ''' <summary>
    ''' Left-list counterpart of RightListIndex, with the same Count + 1 result when nothing is
    ''' selected.
    ''' </summary>
    Public ReadOnly Property LeftListIndex() As Integer
        Get
            Dim iCnt As Integer

            iCnt = 0
            With lstLeft
                For iCnt = 0 To .Items.Count - 1
                    If .Items(iCnt).Selected Then
                        LeftListIndex = iCnt
                        Exit For
                    End If
                Next
            End With

            LeftListIndex = iCnt + 1
        End Get
    End Property

    ''' <summary>
    ''' Shadows the control's own Font. The getter reads the left list; the setter applies the font
    ''' to both lists so they stay alike.
    ''' </summary>
    Public Shadows Property Font() As Font
        Get
            Return lstLeft.Font

        End Get
        Set(ByVal value As Font)
            lstLeft.Font = value
            lstRight.Font = value
        End Set
    End Property

    Private Sub UserControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ResizeMultiSelect()

    End Sub
#End Region

#Region " Column Properties "

    ''' <summary>
    ''' Width of the 1-based column. Reads outside the left list's columns return 0.
    ''' </summary>
    Public Property ColWidth(ByVal Index As Integer) As Integer
        Get
            Index = Index - 1

            If Index >= 0 And Index <= lstLeft.Columns.Count - 1 Then
                ColWidth = lstLeft.Columns(Index).Width

            Else

            End If

        End Get
        Set(ByVal vNewValue As Integer)

            Index = Index - 1

            ' Bounds are checked against the left list only. The Cols setter keeps both lists with
            ' the same column count, so the same index is valid on the right. Negative widths are
            ' ignored.
            If Index >= 0 And Index <= lstLeft.Columns.Count - 1 And vNewValue >= 0 Then
                lstLeft.Columns(Index).Width = vNewValue
                lstRight.Columns(Index).Width = vNewValue
                lstRight.Refresh()
            End If

        End Set
    End Property

    ''' <summary>
    ''' Text of the 1-based item in column RightListCol of the right list. Column 1 is the item Text
    ''' and column n is SubItems(n - 1). Example: RightListCol = 2 reads SubItems(1), the first
    ''' piece after the text.
    ''' </summary>
    Public Property RightList(ByVal Index As Integer) As String
        Get
            Dim lst As ListView

            Index = Index - 1

            RightList = ""

            lst = lstRight
            If Index >= 0 And Index <= lst.Items.Count - 1 Then
                If RightListCol = 1 Then
                    RightList = lst.Items(Index).Text
                Else
                    ' Nothing here checks RightListCol against the item's sub-item count.
                    RightList = lst.Items(Index).SubItems(RightListCol - 1).Text
                End If
            Else

            End If

            lst = Nothing

        End Get
        Set(ByVal vNewValue As String)


            Dim lst As ListView

            ' Out-of-range writes change nothing.
            Index = Index - 1

            lst = Me.lstRight
            If Index >= 0 And Index <= lst.Items.Count - 1 Then

                If RightListCol = 1 Then
                    lst.Items(Index).Text = vNewValue
                Else
                    lst.Items(Index).SubItems(RightListCol - 1).Text = vNewValue
                End If
            Else

            End If

            lst = Nothing

        End Set
    End Property

    ''' <summary>
    ''' Left-list counterpart of RightList, using LeftListCol.
    ''' </summary>
    Public Property LeftList(ByVal Index As Integer) As String
        Get
            Dim lst As ListView

            Index = Index - 1

            LeftList = ""

            lst = lstLeft
            If Index >= 0 And Index <= lst.Items.Count - 1 Then
                If LeftListCol = 1 Then
                    LeftList = lst.Items(Index).Text
                Else
                    LeftList = lst.Items(Index).SubItems(LeftListCol - 1).Text
                End If
            Else

            End If

            lst = Nothing

        End Get
        Set(ByVal vNewValue As String)

            Dim lst As ListView

            Index = Index - 1

            lst = Me.lstLeft
            If Index >= 0 And Index <= lst.Items.Count - 1 Then

                If LeftListCol = 1 Then
                    lst.Items(Index).Text = vNewValue
                Else
                    lst.Items(Index).SubItems(LeftListCol - 1).Text = vNewValue
                End If
            Else

            End If

            lst = Nothing

        End Set
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' LeftRight puts the lists side by side with the buttons between them. TopBotton stacks them,
    ''' with a row of buttons between.
    ''' </summary>
    Public Enum PositionType
        LeftRight = 0
        TopBotton = 1
    End Enum

    Private pintPosition As PositionType

    ''' <summary>
    ''' Setting Position lays the control out again at once.
    ''' </summary>
    Public Property Position() As PositionType
        'position of the multiselect control
        Get
            Return pintPosition
        End Get
        Set(ByVal vNewValue As PositionType)
            pintPosition = vNewValue
            ResizeMultiSelect()
        End Set
    End Property

    Private m_blnShowSortButtons As Boolean

    ''' <summary>
    ''' Hides or shows the move column. Setting it redoes the layout, because list widths depend on
    ''' it in LeftRight mode.
    ''' </summary>
    Public Property ShowSortButtons() As Boolean
        Get
            Return m_blnShowSortButtons
        End Get
        Set(ByVal value As Boolean)
            m_blnShowSortButtons = value
            ResizeMultiSelect()
        End Set
    End Property

    ''' <summary>
    ''' Changing the delimiter affects only items added later.
    ''' </summary>
    Public Property ColDelim() As String
        Get
            Return m_strColDelim
        End Get
        Set(ByVal value As String)
            m_strColDelim = value
        End Set
    End Property

    Public Property Cols() As Integer
        Get
            Return m_intCols
        End Get
        Set(ByVal value As Integer)
            Dim i As Integer
            Dim lColHead As ColumnHeader

            ' Values of zero or less are ignored. Any other value rebuilds the columns of both
            ' lists from scratch.
            If value > 0 Then
                m_intCols = value

                lstRight.Columns.Clear()
                lstLeft.Columns.Clear()

                For i = 1 To m_intCols
                    lColHead = New ColumnHeader
                    ' Str puts a leading space before positive numbers, which Trim removes.
                    ' Headers read "1", "2" and so on.
                    lColHead.Text = Trim(Str(i))
                    ' A single column fills the list minus 30 pixels. With more than one column,
                    ' each is 67 wide.
                    lColHead.Width = IIf(m_intCols = 1, lstRight.Width - 30, 67)
                    lstRight.Columns.Add(lColHead)
                    lColHead = New ColumnHeader
                    lColHead.Text = Trim(Str(i))
                    lColHead.Width = IIf(m_intCols = 1, lstLeft.Width - 30, 67)
                    lstLeft.Columns.Add(lColHead)
                Next i

            End If
        End Set
    End Property

    Public Property LeftListCol() As Integer
        Get
            Return m_intLeftListCol
        End Get
        Set(ByVal value As Integer)
            m_intLeftListCol = value
        End Set
    End Property

    Public Property RightListCol() As Integer
        Get
            Return m_intRightListCol
        End Get
        Set(ByVal value As Integer)
            m_intRightListCol = value
        End Set
    End Property

    Private m_blnHideColHeaders As Boolean

    Public Property HideColHeaders() As Boolean
        Get
            Return m_blnHideColHeaders
        End Get
        Set(ByVal value As Boolean)
            m_blnHideColHeaders = value
            ' Headers are either hidden or shown as non-clickable, so clicking a header never
            ' triggers sorting.
            If value = True Then
                lstLeft.HeaderStyle = ColumnHeaderStyle.None
                lstRight.HeaderStyle = ColumnHeaderStyle.None
            Else
                lstLeft.HeaderStyle = ColumnHeaderStyle.Nonclickable
                lstRight.HeaderStyle = ColumnHeaderStyle.Nonclickable
            End If

        End Set
    End Property

    ''' <summary>
    ''' Column numbers are checked against Cols and then made 0-based. Both lists get the same
    ''' header text.
    ''' </summary>
    Public Property ColHeader(ByVal Index As Integer) As String
        Get
            ColHeader = ""
            If Index >= 1 And Index <= Cols Then
                ColHeader = lstLeft.Columns(Index - 1).Text
            End If
        End Get
        Set(ByVal vNewValue As String)
            If Index >= 1 And Index <= Cols Then
                lstLeft.Columns(Index - 1).Text = vNewValue
                lstRight.Columns(Index - 1).Text = vNewValue
            End If
        End Set
    End Property

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised after each button, drag move, or sort action. The AddItem, Remove*Box and Clear
    ''' methods do not raise it.
    ''' </summary>
    Public Event Change()
    Public Event DblClickRightBox()
    Public Event DblClickLeftBox()

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Setting Position through the property runs a layout pass here, before the sort-button
        ' flag below is set. The fields that follow are assigned directly, so no layout happens
        ' until the next resize or property change.
        Position() = PositionType.LeftRight
        m_blnShowSortButtons = True

        m_intLeftListCol = 1
        m_intRightListCol = 1

        ' Only the field is set here; the lists' HeaderStyle is not changed by the constructor.
        m_blnHideColHeaders = True

        'make the transparent color clear
        Dim btmAdd As Bitmap = cmdAdd.Image
        ' Silver pixels in each button image become transparent, and the bitmap is assigned back
        ' to the button. The same steps repeat for all eight buttons.
        btmAdd.MakeTransparent(System.Drawing.Color.Silver)
        cmdAdd.Image = btmAdd

        Dim btmAddAll As Bitmap = cmdAddAll.Image
        btmAddAll.MakeTransparent(System.Drawing.Color.Silver)
        cmdAddAll.Image = btmAddAll

        Dim btmMoveBottom As Bitmap = cmdMoveBottom.Image
        btmMoveBottom.MakeTransparent(System.Drawing.Color.Silver)
        cmdMoveBottom.Image = btmMoveBottom

        Dim btmMoveDown As Bitmap = cmdMoveDown.Image
        btmMoveDown.MakeTransparent(System.Drawing.Color.Silver)
        cmdMoveDown.Image = btmMoveDown

        Dim btmMoveTop As Bitmap = cmdMoveTop.Image
        btmMoveTop.MakeTransparent(System.Drawing.Color.Silver)
        cmdMoveTop.Image = btmMoveTop

        Dim btmMoveUp As Bitmap = cmdMoveUp.Image
        btmMoveUp.MakeTransparent(System.Drawing.Color.Silver)
        cmdMoveUp.Image = btmMoveUp

        Dim btmRemove As Bitmap = cmdRemove.Image
        btmRemove.MakeTransparent(System.Drawing.Color.Silver)
        cmdRemove.Image = btmRemove

        Dim btmRemoveAll As Bitmap = cmdRemoveAll.Image
        btmRemoveAll.MakeTransparent(System.Drawing.Color.Silver)
        cmdRemoveAll.Image = btmRemoveAll
    End Sub

End Class
