''' <summary>
''' Provides a two-list picker in which items move from lstLeft to lstRight and back, either with
''' the Add/Remove buttons or by dragging, and lstRight's order can be changed with the move
''' buttons. Items are added as delimited strings that AddItem splits into columns. Rows are read
''' and edited through 1-based indexed properties such as LeftList, RightList and the default
''' LeftItemData. Each move builds a new ListViewItem that copies the Text, Tag and subitems,
''' removes the source, and then raises Change. ResizeMultiSelect lays out the lists and buttons for
''' the current Position and runs again whenever Position, ShowSortButtons or the control size
''' changes.
''' </summary>
Public Class ctlMultiSelect
#Region " Events "

    ''' <summary>
    ''' Raised after AddAll, AddPart, RemoveAll, RemovePart, TopBottom and MoveItem. Adding,
    ''' removing or clearing items through the public methods does not raise it, and neither does
    ''' editing rows through the list properties.
    ''' </summary>
    Public Event Change()
    ''' <summary>
    ''' Raised from the lstRight DoubleClick handler with no arguments, so the clicked row has to be
    ''' read from RightListIndex or from the ListView selection.
    ''' </summary>
    Public Event DblClickRightBox()
    ''' <summary>
    ''' Raised from the lstLeft DoubleClick handler with no arguments, so the row has to be found
    ''' through LeftListIndex.
    ''' </summary>
    Public Event DblClickLeftBox()

#End Region

#Region " Declares "

    ''' <summary>
    ''' Separator that AddItem splits descriptions on. Changing it affects only items added
    ''' afterwards.
    ''' </summary>
    Private m_strColDelim As String = "|"
    ''' <summary>
    ''' Number of fields AddItem keeps from each description. It starts at 1, but no ColumnHeaders
    ''' are built from it until Cols is assigned.
    ''' </summary>
    Private m_intCols As Integer = 1
    ''' <summary>
    ''' 1-based column that LeftList reads and writes: 1 means the item Text, and n means SubItems(n
    ''' - 1).
    ''' </summary>
    Private m_intLeftListCol As Integer
    ''' <summary>
    ''' 1-based column that RightList reads and writes, using the same mapping as m_intLeftListCol.
    ''' </summary>
    Private m_intRightListCol As Integer
    ''' <summary>
    ''' Applied to HeaderStyle only when HideColHeaders is assigned; the constructor sets this field
    ''' alone.
    ''' </summary>
    Private m_blnHideColHeaders As Boolean

    ''' <summary>
    ''' LeftRight places the lists side by side with the buttons between them and an optional sort
    ''' column at the right. TopBotton stacks the lists with a row of buttons between them and hides
    ''' the sort buttons.
    ''' </summary>
    Enum PositionType
        LeftRight
        TopBotton
    End Enum

    ''' <summary>
    ''' Backing field for Position, read by ResizeMultiSelect to choose the layout.
    ''' </summary>
    Private pintPosition As PositionType
    Private m_blnShowSortButtons As Boolean


#End Region

#Region " Code Region "

    ''' <summary>
    ''' InitializeComponent must run before the Position assignment, because the Position setter
    ''' calls ResizeMultiSelect, which sizes the designer-built lists and buttons.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Initialize the property value.
        Position = PositionType.LeftRight
        'Set the initial sort value of the buttons.
        m_blnShowSortButtons = True
        ' These fields are set directly, not through their properties, so no layout pass runs
        ' here. The Position call above ran while m_blnShowSortButtons was still False and hid the
        ' sort buttons; they stay hidden until the next resize or ShowSortButtons assignment.
        m_intLeftListCol = 1
        m_intRightListCol = 1
        m_blnHideColHeaders = True

        Dim objBitmap As Bitmap

        ' Each button's designer image must be a Bitmap for this cast. MakeTransparent turns its
        ' silver background pixels transparent, and the bitmap is assigned back so the button
        ' shows the changed image.
        objBitmap = CType(cmdAdd.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdAdd.Image = objBitmap

        objBitmap = CType(cmdAddAll.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdAddAll.Image = objBitmap

        objBitmap = CType(cmdMoveBottom.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdMoveBottom.Image = objBitmap

        objBitmap = CType(cmdMoveDown.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdMoveDown.Image = objBitmap

        objBitmap = CType(cmdMoveTop.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdMoveTop.Image = objBitmap

        objBitmap = CType(cmdMoveUp.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdMoveUp.Image = objBitmap

        objBitmap = CType(cmdRemove.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdRemove.Image = objBitmap

        objBitmap = CType(cmdRemoveAll.Image, Bitmap)
        objBitmap.MakeTransparent(Color.Silver)
        cmdRemoveAll.Image = objBitmap

    End Sub

#End Region

#Region " Private Sub AddAll "

    ''' <summary>
    ''' Moves every lstLeft item, in order, to the end of lstRight, always taking index 0 so the
    ''' loop ends once the list is empty. A new ListViewItem is built because an item owned by one
    ''' ListView cannot be added to another.
    ''' </summary>
    Private Sub AddAll()

        Dim i As Integer
        Dim objListItem As ListViewItem

        With lstLeft
            Do While .Items.Count > 0
                objListItem = New ListViewItem
                objListItem.Text = .Items(0).Text
                objListItem.Tag = .Items(0).Tag
                ' SubItems(0) is the item's own Text, so copying starts at 1 to avoid duplicating
                ' the first column.
                For i = 1 To .Items(0).SubItems.Count - 1
                    objListItem.SubItems.Add(.Items(0).SubItems(i))
                Next
                With lstRight
                    .Items.Add(objListItem)
                End With
                .Items.RemoveAt(0)
            Loop
        End With

        ' Raised even when lstLeft was already empty and nothing moved.
        RaiseEvent Change()

    End Sub

#End Region

#Region " Private Sub AddItem "

    ''' <summary>
    ''' Fills r_lstItem's Text and SubItems by splitting v_strDescript on ColDelim; the caller then
    ''' adds the item to a list. InStr and Mid are 1-based, so each field runs from n_intOffset up
    ''' to the character before the next delimiter. Example with Cols 2 and "a|b|c": the delimiter
    ''' at 2 gives Text "a" and offset 3, the delimiter at 4 gives subitem "b" and offset 5, and the
    ''' trailing "c" is column 3, above Cols, so it is dropped.
    ''' </summary>
    Private Sub AddItem(ByRef r_lstItem As ListViewItem, ByVal v_strDescript As String)

        Dim n_intColNum As Integer = 1  ' column number being added now
        Dim n_intOffset As Integer = 1  ' initial position in text of current column
        Dim n_intDelimPos As Integer  ' position of delimeter after column

        n_intDelimPos = InStr(n_intOffset, v_strDescript, ColDelim)

        Do While n_intDelimPos > 0
            ' Fields beyond Cols are still scanned so the offset advances, but their text is
            ' discarded.
            If n_intColNum <= Cols Then
                If n_intColNum = 1 Then ' first column goes to Text property
                    r_lstItem.Text = Mid(v_strDescript, n_intOffset, n_intDelimPos - n_intOffset)
                Else ' additional columns go to Subitems
                    r_lstItem.SubItems.Add(Mid(v_strDescript, n_intOffset, n_intDelimPos - n_intOffset))
                End If
            End If
            n_intColNum = n_intColNum + 1
            n_intOffset = n_intDelimPos + 1
            n_intDelimPos = InStr(n_intOffset, v_strDescript, ColDelim)
        Loop

        ' The text after the last delimiter is the final field. With no delimiter at all, it is
        ' the whole string and becomes the Text.
        If n_intColNum <= Cols Then
            If n_intColNum = 1 Then ' first column goes to Text property
                r_lstItem.Text = Mid(v_strDescript, n_intOffset)
            Else ' additional columns go to Subitems
                r_lstItem.SubItems.Add(Mid(v_strDescript, n_intOffset))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index is 1-based. An out-of-range value shows a message box instead of throwing, and Change
    ''' is not raised.
    ''' </summary>
    Public Sub RemoveItemLeftBox(ByVal Index As Integer)

        Index = Index - 1
        With lstLeft
            If Index >= 0 And Index <= .Items.Count - 1 Then
                .Items.RemoveAt(Index)
            Else
                MsgBox("Index does not exist!", MsgBoxStyle.Exclamation)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same 1-based rule and out-of-range message as RemoveItemLeftBox, applied to lstRight.
    ''' </summary>
    Public Sub RemoveItemRightBox(ByVal Index As Integer)

        Index = Index - 1
        With lstRight
            If Index >= 0 And Index <= .Items.Count - 1 Then
                .Items.RemoveAt(Index)
            Else
                MsgBox("Index does not exist!", MsgBoxStyle.Exclamation)
            End If
        End With
    End Sub


#End Region

#Region " Public Sub AddItemLeftBox "

    ''' <summary>
    ''' Appends the parsed item to the end of lstLeft without raising Change. varItemData, when
    ''' given, goes into Tag, where LeftItemData and the move routines carry it along.
    ''' </summary>
    Public Sub AddItemLeftBox(ByVal v_strDescript As String, _
        Optional ByVal Index As Integer = -1, _
        Optional ByVal varItemData As Object = Nothing)

        Dim objListItem As ListViewItem

        If Index = -1 Then
            objListItem = New ListViewItem
        Else
            objListItem = New ListViewItem
        End If

        AddItem(objListItem, v_strDescript)
        If Not IsNothing(varItemData) Then
            objListItem.Tag = varItemData
        End If
        lstLeft.Items.Add(objListItem)
    End Sub

#End Region

#Region " Public Sub AddItemRightBox "

    ''' <summary>
    ''' Same as AddItemLeftBox but appends to the end of lstRight. The Tag set here follows the item
    ''' through every move and reorder, because each copy takes the Tag.
    ''' </summary>
    Public Sub AddItemRightBox(ByVal v_strDescript As String, _
        Optional ByVal Index As Integer = -1, _
        Optional ByVal varItemData As Object = Nothing)

        Dim objListItem As ListViewItem

        If Index = -1 Then
            objListItem = New ListViewItem
        Else
            objListItem = New ListViewItem
        End If

        AddItem(objListItem, v_strDescript)
        If Not IsNothing(varItemData) Then
            objListItem.Tag = varItemData
        End If
        lstRight.Items.Add(objListItem)
    End Sub

#End Region

#Region " get/let ItemData Methods "

    ''' <summary>
    ''' Default property, so the control itself can be indexed. Index is 1-based. A read outside the
    ''' range returns 0 rather than Nothing, and a write outside the range is ignored.
    ''' </summary>
    Default Property LeftItemData(ByVal Index As Integer) As Object
        Get
            Index = Index - 1
            Dim objRtn As Object = 0
            If Index >= 0 And Index <= lstLeft.Items.Count - 1 Then
                objRtn = lstLeft.Items(Index).Tag
            End If
            Return objRtn
        End Get
        Set(ByVal vNewValue As Object)
            Index = Index - 1
            If Index >= 0 And Index <= lstLeft.Items.Count - 1 Then
                lstLeft.Items(Index).Tag = vNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as LeftItemData for lstRight, but this property is not the default, so it must be
    ''' named.
    ''' </summary>
    Property RightItemData(ByVal Index As Integer) As Object
        Get
            Index = Index - 1
            Dim objRtn As Object = 0
            If Index >= 0 And Index <= lstRight.Items.Count - 1 Then
                objRtn = lstRight.Items(Index).Tag
            End If
            Return objRtn
        End Get
        Set(ByVal vNewValue As Object)
            Index = Index - 1
            If Index >= 0 And Index <= lstRight.Items.Count - 1 Then
                lstRight.Items(Index).Tag = vNewValue
            End If
        End Set
    End Property

#End Region

#Region " Public Sub AddPart "

    ''' <summary>
    ''' Moves every selected lstLeft item to the end of lstRight, keeping their relative order. It
    ''' is reached from cmdAdd and from a drag dropped on lstRight.
    ''' </summary>
    Private Sub AddPart()

        Dim i As Integer
        Dim j As Integer
        Dim objListItem As ListViewItem

        With lstLeft
            j = 0
            Do While j <= .Items.Count - 1
                If .Items(j).Selected Then
                    objListItem = New ListViewItem
                    objListItem.Text = .Items(j).Text
                    objListItem.Tag = .Items(j).Tag
                    For i = 1 To .Items(j).SubItems.Count - 1
                        objListItem.SubItems.Add(.Items(j).SubItems(i))
                    Next
                    With lstRight
                        .Items.Add(objListItem)
                    End With
                    .Items.RemoveAt(j)
                    ' RemoveAt shifts later items down, so j steps back to examine the item that
                    ' slid into slot j. Example: with A and B selected in [A,B,C], A is moved at j
                    ' 0, j returns to 0, B now sits at 0 and moves too, and then C is checked.
                    j = j - 1
                End If
                j = j + 1
            Loop
        End With

        RaiseEvent Change()

    End Sub

#End Region

#Region " Public Sub ClearAll "

    ''' <summary>
    ''' Empties both lists without raising Change, and leaves the columns in place.
    ''' </summary>
    Public Sub ClearAll()

        lstLeft.Items.Clear()
        lstRight.Items.Clear()

    End Sub

#End Region

#Region " Public Sub ClearLeftList "

    Public Sub ClearLeftList()

        lstLeft.Items.Clear()

    End Sub

#End Region

#Region " Public Sub ClearRightList "

    Public Sub ClearRightList()

        lstRight.Items.Clear()

    End Sub

#End Region

#Region " Private Sub RemoveAll "

    ''' <summary>
    ''' Mirror of AddAll: every lstRight item moves, in order, to the end of lstLeft as a rebuilt
    ''' copy that keeps its Tag and subitems.
    ''' </summary>
    Private Sub RemoveAll()

        Dim i As Integer
        Dim objListItem As ListViewItem

        With lstRight
            Do While .Items.Count > 0
                objListItem = New ListViewItem
                objListItem.Text = .Items(0).Text
                objListItem.Tag = .Items(0).Tag
                For i = 1 To .Items(0).SubItems.Count - 1
                    objListItem.SubItems.Add(.Items(0).SubItems(i))
                Next
                lstLeft.Items.Add(objListItem)
                .Items.RemoveAt(0)
            Loop
        End With

        RaiseEvent Change()

    End Sub

#End Region

#Region " Private Sub RemovePart "

    ''' <summary>
    ''' Mirror of AddPart for selected lstRight items, reached from cmdRemove and from a drag
    ''' dropped on lstLeft. Stepping j back after each removal keeps consecutive selected rows from
    ''' being skipped.
    ''' </summary>
    Private Sub RemovePart()

        Dim i As Integer
        Dim j As Integer
        Dim objListItem As ListViewItem

        With lstRight
            j = 0
            Do While j <= .Items.Count - 1
                If .Items(j).Selected Then
                    objListItem = New ListViewItem
                    objListItem.Text = .Items(j).Text
                    objListItem.Tag = .Items(j).Tag
                    For i = 1 To .Items(j).SubItems.Count - 1
                        objListItem.SubItems.Add(.Items(j).SubItems(i))
                    Next
                    lstLeft.Items.Add(objListItem)
                    .Items.RemoveAt(j)
                    j = j - 1
                End If
                j = j + 1
            Loop
        End With

        RaiseEvent Change()

    End Sub

#End Region

#Region " Private Sub ResizeMultiSelect "

    ''' <summary>
    ''' Places every child control, in pixels, from the current Width, Height and Position, and
    ''' shows or hides the sort column to match.
    ''' </summary>
    Private Sub ResizeMultiSelect()

        If Position = PositionType.TopBotton Then
            Dim lngBtnWidth As Long = 31
            Dim lngBtnTop As Long
            Dim lngBtnLeft As Long

            'COMMAND BUTTON MOVEMENT AND POSITIONING    *********************************************
            lngBtnLeft = (Me.Width - 142) \ 2
            lngBtnLeft = IIf(lngBtnLeft < 0, 0, lngBtnLeft)
            lngBtnLeft = (lngBtnWidth * 3) + lngBtnLeft + 18        'Sets the left side to the buttons are the farthest right Position without moving the listboxes.
            ' The height left after the button row (button height plus 20) is split evenly between
            ' the two lists. The buttons sit 10 pixels into that 20-pixel gap.
            lngBtnTop = (Me.Height - 20 - cmdAdd.Height) \ 2

            'LIST BOX MOVEMENT AND POSITIONING      *****************************************************
            lstLeft.SetBounds(0, 0, Me.Width, lngBtnTop)
            lstRight.SetBounds(0, lngBtnTop + 20 + cmdAdd.Height, Me.Width, lngBtnTop)
            cmdAdd.Top = lngBtnTop + 10
            cmdRemove.Top = lngBtnTop + 10
            cmdAddAll.Top = lngBtnTop + 10
            cmdRemoveAll.Top = lngBtnTop + 10

            'SET HORIZONTAL POSITION
            lngBtnWidth = cmdAdd.Width
            ' Four buttons with three 6-pixel gaps need 4w + 18 pixels, and that block is centred.
            ' Example: Width 300 and button width 24 give (300 - 114) \ 2 = 93, so AddAll sits at
            ' 93, Add at 123, Remove at 153 and RemoveAll at 183. A negative result is clamped to
            ' 0 so the row starts at the left edge.
            lngBtnLeft = (Me.Width - ((lngBtnWidth * 4) + 18)) \ 2
            lngBtnLeft = IIf(lngBtnLeft < 0, 0, lngBtnLeft)
            cmdAddAll.Left = lngBtnLeft
            cmdAdd.Left = lngBtnLeft + (lngBtnWidth * 1) + 6
            cmdRemove.Left = lngBtnLeft + (lngBtnWidth * 2) + 12
            cmdRemoveAll.Left = lngBtnLeft + (lngBtnWidth * 3) + 18

            'Set the visible properties for the buttons
            cmdMoveUp.Visible = False
            ' In the stacked layout the sort buttons and their label are hidden, whatever
            ' ShowSortButtons holds.
            cmdMoveDown.Visible = False
            cmdMoveTop.Visible = False
            cmdMoveBottom.Visible = False
            lblMove.Visible = False
        Else
            ' Layout is skipped while the control has no width.
            If Me.Width > 0 Then
                Dim lngBtnWidth As Long
                Dim lngBtnLeft As Long
                Dim lngListWidth As Long

                'COMMAND BUTTON MOVEMENT AND POSITIONING    *********************************************
                lngBtnLeft = (Me.Height - 110) \ 2
                lngBtnLeft = IIf(lngBtnLeft < 0, 0, lngBtnLeft)
                lngBtnLeft = lngBtnLeft + 69 + 18       'Sets the top of the buttons where the farthest down position without moving the listboxes.

                If ShowSortButtons = True Then
                    ' The width left after the 20-pixel gap and the button column, and, when sort
                    ' buttons show, a 3-pixel gap plus lblMove's width, is halved between the
                    ' lists. Example: Width 400, button width 24 and label width 40 give 156.
                    ' lstRight then starts at 200, and the buttons start at 166.
                    lngListWidth = (Me.Width - 20 - cmdAdd.Width - 3 - lblMove.Width) \ 2  'Seperate code to process needing to account for the move buttons.
                Else
                    lngListWidth = (Me.Width - 20 - cmdAdd.Width) \ 2
                End If

                'LIST BOX MOVEMENT AND POSITIONING      *****************************************************
                lstLeft.SetBounds(0, 0, lngListWidth, Me.Height)
                lstRight.SetBounds(lngListWidth + 20 + cmdAdd.Width, 0, lngListWidth, Me.Height)
                cmdAdd.Left = lngListWidth + 10
                cmdRemove.Left = lngListWidth + 10
                cmdAddAll.Left = lngListWidth + 10
                cmdRemoveAll.Left = lngListWidth + 10

                'SET VERTICAL POSITION
                lngBtnWidth = cmdAdd.Height
                ' Centres the four buttons vertically the same way the stacked layout centres them
                ' horizontally; lngBtnWidth holds the button height here.
                lngBtnLeft = (Me.Height - ((lngBtnWidth * 4) + 18)) \ 2
                lngBtnLeft = IIf(lngBtnLeft < 0, 0, lngBtnLeft)
                cmdAddAll.Top = lngBtnLeft  ' 39
                cmdAdd.Top = lngBtnLeft + (lngBtnWidth * 1) + 6  ' 68
                cmdRemove.Top = lngBtnLeft + (lngBtnWidth * 2) + 12 ' 97
                cmdRemoveAll.Top = lngBtnLeft + (lngBtnWidth * 3) + 18  ' 126

                If ShowSortButtons Then
                    'Make the buttons visible
                    cmdMoveUp.Visible = True
                    cmdMoveDown.Visible = True
                    cmdMoveTop.Visible = True
                    cmdMoveBottom.Visible = True
                    lblMove.Visible = True

                    'Sort Buttons Horizontal Positioning
                    cmdMoveUp.Left = lstRight.Left + lstRight.Width + 3
                    ' The sort column starts 3 pixels to the right of lstRight, in the space the
                    ' width calculation reserved.
                    cmdMoveDown.Left = lstRight.Left + lstRight.Width + 3
                    cmdMoveTop.Left = lstRight.Left + lstRight.Width + 3
                    cmdMoveBottom.Left = lstRight.Left + lstRight.Width + 3
                    lblMove.Left = lstRight.Left + lstRight.Width + 3

                    'SET VERTICAL POSITION
                    lngBtnWidth = cmdAdd.Height
                    ' The column stacks Top, Up, lblMove, Down and Bottom with four 6-pixel gaps,
                    ' so its height is 4h + 24 plus the label height, centred and clamped at 0.
                    lngBtnLeft = (Me.Height - ((lngBtnWidth * 4) + 24 + lblMove.Height)) \ 2
                    lngBtnLeft = IIf(lngBtnLeft < 0, 0, lngBtnLeft)
                    cmdMoveTop.Top = lngBtnLeft  'cmdMoveTop
                    cmdMoveUp.Top = lngBtnLeft + (lngBtnWidth * 1) + 6  'cmdMoveUp
                    lblMove.Top = lngBtnLeft + (lngBtnWidth * 2) + 12
                    cmdMoveDown.Top = lngBtnLeft + (lngBtnWidth * 2) + 18 + lblMove.Height   'cmdmovedown
                    cmdMoveBottom.Top = lngBtnLeft + (lngBtnWidth * 3) + 24 + lblMove.Height  'cmdmovebottom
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

#Region " cmd and list box Methods "

    'BUTTONS

    Private Sub cmdAdd_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles cmdAdd.Click

        AddPart()

    End Sub

    Private Sub cmdAddAll_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles cmdAddAll.Click

        AddAll()

    End Sub

    Private Sub cmdMoveBottom_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles cmdMoveBottom.Click

        ' False sends the selected lstRight item to the bottom; cmdMoveTop passes True.
        TopBottom(False)

    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles cmdMoveDown.Click

        Me.MoveItem(False)

    End Sub

    Private Sub cmdMoveTop_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles cmdMoveTop.Click

        TopBottom(True)

    End Sub

    ''' <summary>
    ''' Moves the first selected lstRight item to index 0 (bolUp) or to the end, by inserting a copy
    ''' and then removing the original, so only one item moves even when several are selected. An
    ''' item already at the top is left alone, but the last item sent to the bottom is re-created in
    ''' place. Change is raised whenever something is selected, whether or not anything moved.
    ''' </summary>
    Private Sub TopBottom(ByVal bolUp As Boolean)

        Dim i As Integer
        Dim j As Integer
        Dim objList As ListView
        Dim objListItem As ListViewItem

        objList = lstRight
        If objList.SelectedItems.Count = 0 Then Exit Sub
        i = objList.SelectedItems(0).Index
        If bolUp And i > 0 And i <= objList.Items.Count - 1 Then
            objListItem = New ListViewItem
            objListItem.Text = objList.SelectedItems(0).Text
            objListItem.Tag = objList.SelectedItems(0).Tag
            For j = 1 To objList.SelectedItems(0).SubItems.Count - 1
                objListItem.SubItems.Add(objList.SelectedItems(0).SubItems(j))
            Next
            lstRight.Items.Insert(0, objListItem)
            ' The original is located again through SelectedItems rather than i, because inserting
            ' at 0 pushes it to i + 1. The copy is selected only after the original is gone.
            objList.Items.RemoveAt(objList.SelectedItems(0).Index)
            objListItem.Selected = True
        ElseIf Not bolUp And i >= 0 And i <= objList.Items.Count - 1 Then
            objListItem = New ListViewItem
            objListItem.Text = objList.SelectedItems(0).Text
            objListItem.Tag = objList.SelectedItems(0).Tag
            For j = 1 To objList.SelectedItems(0).SubItems.Count - 1
                objListItem.SubItems.Add(objList.SelectedItems(0).SubItems(j))
            Next
            lstRight.Items.Insert(lstRight.Items.Count, objListItem)
            objList.Items.RemoveAt(objList.SelectedItems(0).Index)
            objListItem.Selected = True
        End If
        RaiseEvent Change()
        objList = Nothing

    End Sub

    ''' <summary>
    ''' Swaps the first selected lstRight item with its neighbour by inserting a copy and removing
    ''' the original. Moving up from the top row, or down from the last row, changes nothing, yet
    ''' Change is still raised.
    ''' </summary>
    Private Sub MoveItem(ByVal bolUp As Boolean)

        Dim i As Integer
        Dim j As Integer
        Dim objList As ListView
        Dim objListItem As ListViewItem

        objList = lstRight
        If objList.SelectedItems.Count = 0 Then Exit Sub
        i = objList.SelectedItems(0).Index
        If bolUp And i > 0 And i <= objList.Items.Count - 1 Then
            objListItem = New ListViewItem
            objListItem.Text = objList.SelectedItems(0).Text
            objListItem.Tag = objList.SelectedItems(0).Tag
            For j = 1 To objList.SelectedItems(0).SubItems.Count - 1
                objListItem.SubItems.Add(objList.SelectedItems(0).SubItems(j))
            Next
            ' Inserting at i - 1 shifts the original to i + 1, which is why the removal below uses
            ' SelectedItems(0).Index.
            lstRight.Items.Insert(i - 1, objListItem)
            objList.Items.RemoveAt(objList.SelectedItems(0).Index)
            objListItem.Selected = True
        ElseIf Not bolUp And i >= 0 And i < objList.Items.Count - 1 Then
            objListItem = New ListViewItem
            objListItem.Text = objList.SelectedItems(0).Text
            objListItem.Tag = objList.SelectedItems(0).Tag
            For j = 1 To objList.SelectedItems(0).SubItems.Count - 1
                objListItem.SubItems.Add(objList.SelectedItems(0).SubItems(j))
            Next
            ' The copy goes to i + 2 because the original still occupies i. With A selected in
            ' [A,B,C], the list becomes [A,B,A',C], and removing A leaves [B,A',C].
            lstRight.Items.Insert(i + 2, objListItem)
            objList.Items.RemoveAt(objList.SelectedItems(0).Index)
            objListItem.Selected = True
        End If
        RaiseEvent Change()
        objList = Nothing

    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles cmdMoveUp.Click

        Me.MoveItem(True)

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles cmdRemove.Click

        Me.RemovePart()

    End Sub

    Private Sub cmdRemoveAll_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles cmdRemoveAll.Click

        Me.RemoveAll()

    End Sub

    'LEFT LIST

    Private Sub lstLeft_DblClick(ByVal sender As Object, _
                                 ByVal e As EventArgs) Handles lstLeft.DoubleClick

        RaiseEvent DblClickLeftBox()

    End Sub

    Private Sub lstLeft_DragDrop(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.DragEventArgs) _
                        Handles lstLeft.DragDrop

        Dim objList As ListView

        objList = e.Data.GetData(GetType(ListView))
        ' Only a drag that started in lstRight is acted on. It moves every selected lstRight item,
        ' not only the dragged one.
        If objList IsNot Nothing AndAlso objList.Name = "lstRight" Then
            Me.RemovePart()
        End If

    End Sub

    Private Sub lstLeft_DragEnter(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.DragEventArgs) _
                        Handles lstLeft.DragEnter

        Dim objList As ListView

        objList = e.Data.GetData(GetType(ListView))
        ' For any other source, including a drag within lstLeft, Effect stays None, so the drop is
        ' refused and DragDrop does not fire.
        If objList IsNot Nothing AndAlso objList.Name = "lstRight" Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub lstLeft_ItemDrag(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.ItemDragEventArgs) _
                        Handles lstLeft.ItemDrag

        ' The ListView itself is the drag data. Drop targets recover it with
        ' GetData(GetType(ListView)) and identify the source by its Name.
        lstLeft.DoDragDrop(lstLeft, DragDropEffects.Copy)

    End Sub

    'RIGHT LIST

    Private Sub lstRight_DblClick(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles lstRight.DoubleClick

        RaiseEvent DblClickRightBox()

    End Sub

    Private Sub lstRight_DragDrop(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.DragEventArgs) _
                        Handles lstRight.DragDrop

        Dim objList As ListView

        objList = e.Data.GetData(GetType(ListView))
        ' Mirror of the lstLeft drop: a drag from lstLeft moves all of its selected items through
        ' AddPart.
        If objList IsNot Nothing AndAlso objList.Name = "lstLeft" Then
            Call AddPart()
        End If

    End Sub

    Private Sub lstRight_DragEnter(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.DragEventArgs) _
                        Handles lstRight.DragEnter

        Dim objList As ListView

        objList = e.Data.GetData(GetType(ListView))
        ' Accepts only drags that carry lstLeft, so reordering by dragging inside lstRight is not
        ' possible.
        If objList IsNot Nothing AndAlso objList.Name = "lstLeft" Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub lstRight_ItemDrag(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.ItemDragEventArgs) _
                        Handles lstRight.ItemDrag

        lstRight.DoDragDrop(lstRight, DragDropEffects.Copy)

    End Sub

#End Region

#Region " get/let Items Methods "

    ReadOnly Property RightListCount()
        Get
            ' Number of rows in lstRight, counted directly rather than 1-based.
            Return lstRight.Items.Count
        End Get
    End Property

    ReadOnly Property LeftListCount()
        Get
            Return lstLeft.Items.Count
        End Get
    End Property

#End Region

#Region " get/let ListIndex Methods "

    ''' <summary>
    ''' 1-based position of the first selected lstRight item; Exit For leaves i on that item, so the
    ''' result is i + 1. With nothing selected, the loop runs out with i equal to Count, giving
    ''' Count + 1 (1 for an empty list).
    ''' </summary>
    ReadOnly Property RightListIndex() As Integer
        Get
            Dim lngRtn As Integer
            Dim i As Integer
            With lstRight
                For i = 0 To .Items.Count - 1
                    If .Items(i).Selected Then
                        lngRtn = i
                        Exit For
                    End If
                Next i
            End With
            lngRtn = i + 1
            Return lngRtn
        End Get
    End Property

    ''' <summary>
    ''' Same calculation for lstLeft, including Count + 1 when nothing is selected.
    ''' </summary>
    ReadOnly Property LeftListIndex() As Integer
        Get
            Dim lngRtn As Integer
            Dim i As Integer
            With lstLeft
                For i = 0 To .Items.Count - 1
                    If .Items(i).Selected Then
                        lngRtn = i
                        Exit For
                    End If
                Next i
            End With
            lngRtn = i + 1
            Return lngRtn
        End Get
    End Property

#End Region

#Region " get/let Font Methods "

    ''' <summary>
    ''' The getter reads lstLeft only, and the setter applies the font to both lists so they stay
    ''' matched.
    ''' </summary>
    Property Font() As Font
        Get
            Return Me.lstLeft.Font
        End Get
        Set(ByVal Value As Font)
            Me.lstLeft.Font = Value
            Me.lstRight.Font = Value
        End Set
    End Property

#End Region

#Region " get/let ColWidth Methods"

    ''' <summary>
    ''' Index is 1-based and checked against lstLeft's columns, and the width is applied to both
    ''' lists. On set, an out-of-range index or a negative width is ignored; on get, an out-of-range
    ''' index returns 0.
    ''' </summary>
    Property ColWidth(ByVal Index As Integer) As Integer
        Get
            Dim intRtn As Integer

            Index = Index - 1
            If Index >= 0 And Index <= lstLeft.Columns.Count - 1 Then
                intRtn = lstLeft.Columns(Index).Width
            End If
            Return intRtn
        End Get
        Set(ByVal vNewValue As Integer)

            Index = Index - 1
            If Index >= 0 And _
            Index <= lstLeft.Columns.Count - 1 And _
            vNewValue >= 0 Then
                lstLeft.Columns(Index).Width = vNewValue
                lstRight.Columns(Index).Width = vNewValue
                lstRight.Refresh()
            End If
        End Set
    End Property

#End Region

#Region " get/let List Methods "

    ''' <summary>
    ''' Gets or sets the text in column RightListCol of the 1-based row. A row outside the range
    ''' reads as "", and a write to it is ignored.
    ''' </summary>
    Property RightList(ByVal Index As Integer) As String
        Get
            Dim strRtn As String
            Dim objList As ListView

            Index = Index - 1
            strRtn = ""
            objList = lstRight
            If Index >= 0 And Index <= objList.Items.Count - 1 Then
                If RightListCol = 1 Then
                    strRtn = objList.Items(Index).Text
                Else
                    ' Column n lives at SubItems(n - 1) because SubItems(0) is the Text; for
                    ' example, RightListCol 3 reads SubItems(2).
                    strRtn = objList.Items(Index).SubItems(RightListCol - 1).Text
                End If
            End If
            objList = Nothing
            Return strRtn
        End Get
        Set(ByVal vNewValue As String)

            Dim objList As ListView

            Index = Index - 1
            objList = lstRight
            If Index >= 0 And Index <= objList.Items.Count - 1 Then
                If RightListCol = 1 Then
                    objList.Items(Index).Text = vNewValue
                Else
                    objList.Items(Index).SubItems(RightListCol - 1).Text = vNewValue
                End If
            End If
            objList = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Same as RightList for lstLeft, using LeftListCol to pick the column.
    ''' </summary>
    Property LeftList(ByVal Index As Integer) As String
        Get
            Dim strRtn As String
            Dim objList As ListView

            Index = Index - 1
            strRtn = ""
            objList = lstLeft
            If Index >= 0 And Index <= objList.Items.Count - 1 Then
                If LeftListCol = 1 Then
                    strRtn = objList.Items(Index).Text
                Else
                    strRtn = objList.Items(Index).SubItems(LeftListCol - 1).Text
                End If
            End If
            objList = Nothing
            Return strRtn
        End Get
        Set(ByVal vNewValue As String)

            Dim objList As ListView

            Index = Index - 1
            objList = lstLeft
            If Index >= 0 And Index <= objList.Items.Count - 1 Then
                If LeftListCol = 1 Then
                    objList.Items(Index).Text = vNewValue
                Else
                    objList.Items(Index).SubItems(LeftListCol - 1).Text = vNewValue
                End If
            End If
            objList = Nothing
        End Set
    End Property

#End Region

#Region " Position MEthods "

    Property Position() As PositionType
        Get
            'Return the enum value set.
            Return pintPosition

        End Get
        Set(ByVal Value As PositionType)
            pintPosition = Value
            ' Every assignment reruns the layout, even when the value is unchanged.
            ResizeMultiSelect()

        End Set
    End Property

#End Region

#Region " Sort Methods "

    Property ShowSortButtons() As Boolean
        Get
            Return m_blnShowSortButtons
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowSortButtons = Value
            ' Showing or hiding the sort column changes the list widths, so the layout is rebuilt
            ' straight away.
            ResizeMultiSelect()
        End Set
    End Property

#End Region

#Region " get/let ColDelim MEthods "

    'Get/let column delimiters used in strings
    Property ColDelim() As String
        Get
            Return m_strColDelim
        End Get
        Set(ByVal strNewVal As String)
            m_strColDelim = strNewVal
        End Set
    End Property

#End Region

#Region " Set columns in list box "

    ''' <summary>
    ''' Values below 1 are ignored. Any other assignment rebuilds the headers of both lists from
    ''' scratch, resetting their text and widths, while existing items keep the subitems they
    ''' already have.
    ''' </summary>
    Property Cols() As Integer
        Get
            Return m_intCols
        End Get
        Set(ByVal intNewVal As Integer)

            If intNewVal > 0 Then
                m_intCols = intNewVal

                lstRight.Columns.Clear()
                lstLeft.Columns.Clear()

                Dim intI As Integer     ' loop counters

                Dim objCol As ColumnHeader   ' objects to hold newly built columns

                For intI = 1 To m_intCols    ' step through number of desired cols

                    objCol = New ColumnHeader() '  make a new object to hold a column
                    ' Str gives positive numbers a leading space, which Trim removes so the
                    ' headers read "1", "2" and so on.
                    objCol.Text = Trim(Str(intI)) ' set default header text to number
                    ' A single column fills the list less 30 pixels; with more columns, each gets
                    ' 67. The width is taken at the moment of assignment and is not updated by
                    ' later resizes.
                    objCol.Width = IIf(m_intCols = 1, lstRight.Width - 30, 67)
                    lstRight.Columns.Add(objCol)    ' add this column to the listview box

                    objCol = New ColumnHeader() '  make a new object to hold a column
                    objCol.Text = Trim(Str(intI)) ' set default header text to number
                    objCol.Width = IIf(m_intCols = 1, lstLeft.Width - 30, 67)
                    lstLeft.Columns.Add(objCol)     ' add this column to the listview box
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range check; LeftList uses this value directly as the column to read or write.
    ''' </summary>
    Property LeftListCol() As Integer
        Get
            Return m_intLeftListCol
        End Get
        Set(ByVal intNewVal As Integer)
            m_intLeftListCol = intNewVal
        End Set
    End Property

    ''' <summary>
    ''' No range check; RightList uses this value directly as the column to read or write.
    ''' </summary>
    Property RightListCol() As Integer
        Get
            Return m_intRightListCol
        End Get
        Set(ByVal intNewVal As Integer)
            m_intRightListCol = intNewVal
        End Set
    End Property
#End Region

#Region " Hide headers "

    Property HideColHeaders() As Boolean
        Get
            Return m_blnHideColHeaders
        End Get
        Set(ByVal bolNewVal As Boolean)

            m_blnHideColHeaders = bolNewVal
            ' None hides the header row entirely, while Nonclickable shows it without reacting to
            ' clicks.
            If bolNewVal = True Then
                lstLeft.HeaderStyle = ColumnHeaderStyle.None
                lstRight.HeaderStyle = ColumnHeaderStyle.None
            Else
                lstLeft.HeaderStyle = ColumnHeaderStyle.Nonclickable
                lstRight.HeaderStyle = ColumnHeaderStyle.Nonclickable
            End If
        End Set
    End Property

    ''' <summary>
    ''' Index is 1-based and checked against Cols rather than Columns.Count. The getter reads
    ''' lstLeft, the setter writes both lists, and an out-of-range read returns "".
    ''' </summary>
    Property ColHeader(ByVal Index As Integer) As String
        Get
            Dim strRtn As String = ""
            If Index >= 1 And Index <= Cols Then
                strRtn = lstLeft.Columns(Index - 1).Text
            End If
            Return strRtn
        End Get
        Set(ByVal vNewValue As String)
            If Index >= 1 And Index <= Cols Then
                lstLeft.Columns(Index - 1).Text = vNewValue
                lstRight.Columns(Index - 1).Text = vNewValue
            End If
        End Set
    End Property

#End Region

#Region " Font Changes "

    Private Sub UserControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Reruns the layout on every size change, which keeps both lists and both button columns
        ' centred.
        Call ResizeMultiSelect()
    End Sub

#End Region

End Class
