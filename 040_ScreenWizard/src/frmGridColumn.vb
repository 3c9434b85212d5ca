''' <summary>
''' Dialog that edits one grid column's settings, including an optional link to a child table, the
''' child field it joins on, the child field it displays, and position-paired extra parent/child
''' link fields. The caller sets objRefCommonDB and calls Init to list the child tables. It sets
''' ParentTab_LinkID before LoadAddLink, because LoadAddLink reads the m_arrColumns array that
''' setter loads. The child and additional-link lists are edited by drag and drop: dragging from a
''' field list copies into a target list, and dragging a target item back onto its field list
''' removes it. OK validates and hides the form with OK2Save set so the caller can read the
''' properties and call GetAddLink, while Cancel closes it with OK2Save still False.
''' </summary>
Public Class frmGridColumn
    ''' <summary>
    ''' Database layer used by every query in the form; it must be assigned before Init,
    ''' ParentTab_LinkID or a child-table change runs, since each of them calls OpenSQL on it.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    ''' <summary>
    ''' Reset to False on load and set to True only by cmdOK_Click after validation passes, so the
    ''' caller can tell OK from Cancel.
    ''' </summary>
    Public OK2Save As Boolean
    ''' <summary>
    ''' Together with LinkType and Grid_ID, identifies which rows of an additional-link array belong
    ''' to this column; LoadAddLink and GetAddLink match these against fields 0, 3 and 6 of each
    ''' row.
    ''' </summary>
    Public Col_ID As Integer
    Public Grid_ID As Integer = 0
    Public LinkType As String

    ''' <summary>
    ''' Backing store for ParentTab_LinkID, whose setter also reloads the parent column list.
    ''' </summary>
    Private lngParentTab_LinkID As Long

    ''' <summary>
    ''' Each change of child table reloads the child field list for the newly selected table.
    ''' </summary>
    Private Sub cboChildTables_Click(ByVal UniqueID As Object) Handles cboChildTables.DropDownChange
        LoadColumns()
    End Sub
    ''' <summary>
    ''' Queries RefColumn for the selected child table and refills lstChildFields with upper-cased
    ''' names and Col_ID values. Rows arrive as a two-dimensional array indexed (row, field), with
    ''' field 0 = Col_ID and field 1 = CName, so UBound on dimension 1 gives the last row index.
    ''' </summary>
    Private Sub LoadColumns()
        Dim arrColumns As Object = Nothing
        Dim lngTab_LinkType As Long
        Dim k As Integer, intColumns As Integer
        Dim m_lbItem As clsListBoxItem

        ' ItemData holds the Tab_LinkID that Init stored for each child table.
        lngTab_LinkType = Utility.NC(cboChildTables.ItemData(cboChildTables.ListIndex))

        ' If OpenSQL reports failure, every list keeps its current content.
        If objRefCommonDB.OpenSQL("SELECT Col_ID, CName FROM RefColumn WHERE Tab_LinkID = " & lngTab_LinkType & " ORDER BY Col_ID", arrColumns, Nothing, False) Then
            If Not IsNothing(arrColumns) Then
                With lstChildFields
                    ' The link, additional link and display fields belong to the previously selected
                    ' table, so they are cleared with it. When the query returns no rows, nothing is cleared.
                    ' The additional links loaded by LoadAddLink before the dialog shows are kept.
                    .Items.Clear()
                    lstChildLink.Items.Clear()
                    If Me.Visible Then lstAddChildLink.Items.Clear()
                    lstChild2Display.Items.Clear()
                    ' For three returned rows UBound gives 2, so k runs 0, 1, 2.
                    intColumns = UBound(arrColumns, 1)
                    For k = 0 To intColumns
                        m_lbItem = New clsListBoxItem

                        m_lbItem.Text = UCase(arrColumns(k, 1))
                        m_lbItem.Value = arrColumns(k, 0)

                        .Items.Add(m_lbItem)
                    Next
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turning the child link on selects the first child table, and turning it off clears the
    ''' selection and the join, display and field lists. All child-link labels and lists are then
    ''' enabled to match the box. The additional-link lists keep their items either way. The Link
    ''' setter calls this directly so the controls follow a loaded value.
    ''' </summary>
    Private Sub chkDispChild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispChild.Click
        If chkDispChild.Checked Then
            cboChildTables.ListIndex = 0
        Else
            cboChildTables.ListIndex = -1
            lstChildFields.Items.Clear()
            lstChildLink.Items.Clear()
            lstChild2Display.Items.Clear()
        End If
        Label4.Enabled = chkDispChild.Checked
        Label5.Enabled = chkDispChild.Checked
        Label7.Enabled = chkDispChild.Checked
        Label9.Enabled = chkDispChild.Checked
        Label8.Enabled = chkDispChild.Checked
        Label10.Enabled = chkDispChild.Checked
        Label6.Enabled = chkDispChild.Checked
        cboChildTables.Enabled = chkDispChild.Checked
        lstChildFields.Enabled = chkDispChild.Checked
        lstChildLink.Enabled = chkDispChild.Checked
        lstChild2Display.Enabled = chkDispChild.Checked
        lstParentFields.Enabled = chkDispChild.Checked
        lstAddChildLink.Enabled = chkDispChild.Checked
        lstAddParentLink.Enabled = chkDispChild.Checked
    End Sub
    ''' <summary>
    ''' Closing without setting OK2Save leaves it False, so the caller discards the edits.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the child-link settings in order and stops at the first failure, focusing the control
    ''' that needs attention. No check runs when the child link is off. On success the form is
    ''' hidden rather than closed, so the caller can still read its properties.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If chkDispChild.Checked Then
            If cboChildTables.ListIndex = -1 Then
                MsgBox("Select a Child Table!", MsgBoxStyle.Exclamation, "Validation Error")
                cboChildTables.Focus()
                Exit Sub
            End If
            If lstChildLink.Items.Count = 0 Then
                MsgBox("Select a Child Field Link!", MsgBoxStyle.Exclamation, "Validation Error")
                lstChildLink.Focus()
                Exit Sub
            End If
            If lstChild2Display.Items.Count = 0 Then
                MsgBox("Select a Child Field to Display!", MsgBoxStyle.Exclamation, "Validation Error")
                lstChild2Display.Focus()
                Exit Sub
            End If
            If Len(Trim(txtSLabel.Text)) = 0 Then
                MsgBox("A title is required!", MsgBoxStyle.Exclamation, "Validation Error")
                txtSLabel.Focus()
                Exit Sub
            End If
            ' Additional links are paired by position, and GetAddLink reads item i of both lists
            ' together, so unequal counts would leave a field without a partner.
            If lstAddChildLink.Items.Count <> lstAddParentLink.Items.Count Then
                MsgBox("Additional Child and Parent Links Must Contain the Same Number of Fields!", MsgBoxStyle.Exclamation, "Validation Error")
                lstAddChildLink.Focus()
                Exit Sub
            End If
        End If
        OK2Save = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Fills cboChildTables with the RefParent tables sorted by name, in two columns split on "|".
    ''' The first column is "Tab_LinkID, TableName" and the second is User_Reference. ItemData keeps
    ''' the Tab_LinkID, which LoadColumns and Link_Tab_LinkID read back.
    ''' </summary>
    Public Sub Init()
        Dim arrTab_Link As Object = Nothing
        Dim i As Integer, intLinks As Integer

        If objRefCommonDB.OpenSQL("SELECT Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY TableName", arrTab_Link, Nothing, False) Then
            If Not IsNothing(arrTab_Link) Then
                With cboChildTables
                    .ColDelim = "|"
                    .Cols = 2
                    .ListBoxWidth = 200
                    .ColWidth(0) = 67
                    .ColWidth(1) = 133
                    .Clear()
                    .HeaderText = "Table | Name | Description"
                    intLinks = UBound(arrTab_Link, 1)
                    For i = 0 To intLinks
                        ' For a row (12, Orders, Sales) the item text is "12, Orders|Sales" and
                        ' its ItemData is 12.
                        .AddItem(arrTab_Link(i, 0) & ", " & arrTab_Link(i, 1) & "|" & arrTab_Link(i, 2))
                        .ItemData(.NewIndex) = arrTab_Link(i, 0)
                    Next
                    .ValueCol = 0
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each load starts with OK2Save False, so only a successful OK reports something to save.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK2Save = False
    End Sub
    ''' <summary>
    ''' Parent-table columns loaded by the ParentTab_LinkID setter, indexed (row, field) with
    ''' Col_ID, CName and Reference at the positions named by the constants below.
    ''' </summary>
    Public m_arrColumns
    Private Const pCCOL_ID = 0
    Private Const pCCNAME = 1
    Private Const pREFERENCE = 2
    ''' <summary>
    ''' For each row of r_AddLink that belongs to this column (matching LinkType, Col_ID and
    ''' Grid_ID), finds the parent column whose Col_ID equals the row's field 1. Unless that column
    ''' is marked Reference "Y", it adds the parent name to lstAddParentLink and the stored child
    ''' name and id to lstAddChildLink, so both lists stay paired by position. A row whose parent
    ''' column is absent or a reference column adds nothing to either list.
    ''' </summary>
    Public Sub LoadAddLink(ByVal r_AddLink As Object)
        Dim intMaxA As Integer, intMaxC As Integer
        Dim i As Integer, j As Integer
        Dim lItem As clsListBoxItem

        If Not IsNothing(r_AddLink) Then
            intMaxA = UBound(r_AddLink, 1)
            For i = 0 To intMaxA
                intMaxC = UBound(m_arrColumns, 1)
                For j = 0 To intMaxC
                    ' The ownership test depends only on i, so a row of another column is still
                    ' compared against every parent column and simply adds nothing.
                    If r_AddLink(i, 3) = LinkType And r_AddLink(i, 0) = Col_ID And r_AddLink(i, 6) = Grid_ID Then
                        If m_arrColumns(j, pCCOL_ID) = r_AddLink(i, 1) And Utility.CC(m_arrColumns(j, pREFERENCE)) <> "Y" Then
                            With lstAddParentLink
                                lItem = New clsListBoxItem
                                lItem.Text = m_arrColumns(j, pCCNAME)
                                lItem.Value = r_AddLink(i, 1)
                                .Items.Add(lItem)
                            End With
                            With lstAddChildLink
                                lItem = New clsListBoxItem
                                lItem.Text = r_AddLink(i, 4)
                                lItem.Value = r_AddLink(i, 2)
                                .Items.Add(lItem)
                            End With
                            ' Exit For leaves only the inner j loop, so each link row adds at most
                            ' one pair.
                            Exit For
                        End If
                    End If
                Next j
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Returns the shared additional-link array with this column's rows replaced by the current
    ''' list contents. Every row matching LinkType, Col_ID and Grid_ID is removed, then one row per
    ''' lstAddChildLink item is appended, and rows of other columns and grids pass through. The
    ''' fields written are 0 Col_ID, 1 parent column, 2 child column, 3 LinkType, 4 child name, 5
    ''' child table and 6 Grid_ID.
    ''' </summary>
    Public Function GetAddLink(ByVal r_arrAddLink As Object) As Object
        Dim intMaxA As Integer
        Dim i As Integer, j As Integer

        If Not IsNothing(r_arrAddLink) Then
            i = 0
            intMaxA = UBound(r_arrAddLink, 1)
            Do While i <= intMaxA
                If r_arrAddLink(i, 3) = LinkType And r_arrAddLink(i, 0) = Col_ID And r_arrAddLink(i, 6) = Grid_ID Then
                    ' The loop treats removal as shifting later rows up one place, so i is stepped
                    ' back and the bound lowered. For example, with rows 0 to 4 and row 2 removed,
                    ' the old row 3 is checked next as row 2, and the loop ends after index 3.
                    r_arrAddLink = Utility.RemoveRow(r_arrAddLink, i)
                    i -= 1
                    intMaxA -= 1
                End If
                i += 1
            Loop
        End If
        ' Reads lstAddParentLink at the same index, relying on the equal counts that cmdOK_Click
        ' requires.
        For i = 0 To lstAddChildLink.Items.Count - 1
            r_arrAddLink = Utility.AddRow(r_arrAddLink, 6)
            j = UBound(r_arrAddLink, 1)
            r_arrAddLink(j, 0) = Col_ID
            r_arrAddLink(j, 1) = lstAddParentLink.Items(i).Value
            ' Link_Tab_LinkID reads ItemData at the current ListIndex, so a child table is
            ' expected to be selected when this runs.
            r_arrAddLink(j, 5) = Link_Tab_LinkID
            r_arrAddLink(j, 2) = lstAddChildLink.Items(i).Value
            r_arrAddLink(j, 4) = lstAddChildLink.Items(i).Text
            r_arrAddLink(j, 3) = LinkType
            r_arrAddLink(j, 6) = Grid_ID
        Next i
        Return r_arrAddLink
    End Function

    ''' <summary>
    ''' Copies the selected child field into the additional child links; unlike lstChildLink, any
    ''' number of items, including repeats, can be added.
    ''' </summary>
    Private Sub lstAddChildLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddChildLink.DragDrop
        Dim lsrc As ListBox, itmNew As New clsListBoxItem

        ' The drag data is the source ListBox itself, placed there by each list's MouseDown
        ' handler, so every drop and enter handler identifies the source by control name.
        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" AndAlso lsrc.SelectedIndex >= 0 Then
            With lstAddChildLink
                itmNew = New clsListBoxItem
                itmNew.Text = lsrc.Items(lsrc.SelectedIndex).Text
                itmNew.Value = lsrc.Items(lsrc.SelectedIndex).Value
                .Items.Add(itmNew)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Only drags coming from lstChildFields get the Copy effect here.
    ''' </summary>
    Private Sub lstAddChildLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddChildLink.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" Then e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Every mouse press starts a drag that carries this list, which lets lstChildFields recognise
    ''' it and remove the selected item when it is dropped there.
    ''' </summary>
    Private Sub lstAddChildLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAddChildLink.MouseDown
        Me.lstAddChildLink.DoDragDrop(Me.lstAddChildLink, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Mirrors the child side, so the order in which parent fields are dropped is the order they
    ''' pair with lstAddChildLink.
    ''' </summary>
    Private Sub lstAddParentLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragDrop
        Dim lsrc As ListBox, itmNew As New clsListBoxItem

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstParentFields" AndAlso lsrc.SelectedIndex >= 0 Then
            With lstAddParentLink
                itmNew = New clsListBoxItem
                itmNew.Text = lsrc.Items(lsrc.SelectedIndex).Text
                itmNew.Value = lsrc.Items(lsrc.SelectedIndex).Value
                .Items.Add(itmNew)
            End With
        End If
    End Sub
    Private Sub lstAddParentLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstParentFields" Then e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lstAddParentLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAddParentLink.MouseDown
        Me.lstAddParentLink.DoDragDrop(Me.lstAddParentLink, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Dropping an additional parent link back here removes it from lstAddParentLink;
    ''' lstParentFields itself gains nothing.
    ''' </summary>
    Private Sub lstParentFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragDrop
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstAddParentLink" AndAlso lsrc.SelectedIndex >= 0 Then lsrc.Items.RemoveAt(lsrc.SelectedIndex)
    End Sub
    Private Sub lstParentFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstAddParentLink" Then e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lstParentFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstParentFields.MouseDown
        Me.lstParentFields.DoDragDrop(Me.lstParentFields, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Column size, passed straight through to and from the dblCSize control.
    ''' </summary>
    Public Property CSize() As Long
        Get
            Return dblCSize.Value
        End Get
        Set(ByVal value As Long)
            dblCSize.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The flag properties map a check box to "Y" when it is checked and "N" otherwise; any setter
    ''' value other than "Y" unchecks it.
    ''' </summary>
    Public Property SumField() As String
        Get
            Return IIf(chkSumField.Checked, "Y", "N")
        End Get
        Set(ByVal value As String)
            chkSumField.Checked = (value = "Y")
        End Set
    End Property
    Public Property WebLink() As String
        Get
            Return IIf(chkWebLink.Checked, "Y", "N")
        End Get
        Set(ByVal value As String)
            chkWebLink.Checked = (value = "Y")
        End Set
    End Property
    Public Property SortSearch() As String
        Get
            Return IIf(chkSortSearch.Checked, "Y", "N")
        End Get
        Set(ByVal value As String)
            chkSortSearch.Checked = (value = "Y")
            ' Assigning a value also makes the check box visible.
            chkSortSearch.Visible = True
        End Set
    End Property
    Public Property Display() As String
        Get
            Return IIf(chkDisplay.Checked, "Y", "N")
        End Get
        Set(ByVal value As String)
            chkDisplay.Checked = (value = "Y")
            ' As with SortSearch, assigning a value makes the check box visible.
            chkDisplay.Visible = True
        End Set
    End Property
    ''' <summary>
    ''' Maps cboSort positions 0, 1 and 2 to "A", "D" and "N". With nothing selected the getter
    ''' returns "A", and the setter leaves the selection unchanged for any other code.
    ''' </summary>
    Public Property Sort() As String
        Get
            Dim strSort As String = "A"

            Select Case cboSort.SelectedIndex
                Case 0
                    strSort = "A"
                Case 1
                    strSort = "D"
                Case 2
                    strSort = "N"
            End Select

            Return strSort
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "A"
                    cboSort.SelectedIndex = 0
                Case "D"
                    cboSort.SelectedIndex = 1
                Case "N"
                    cboSort.SelectedIndex = 2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Holds a single display field: a drop is ignored while an item is present, so the current one
    ''' must first be dragged back to lstChildFields.
    ''' </summary>
    Private Sub lstChild2Display_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChild2Display.DragDrop
        Dim lsrc As ListBox, itmNew As clsListBoxItem

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" AndAlso lsrc.SelectedIndex >= 0 Then
            With lstChild2Display
                If .Items.Count = 0 Then
                    itmNew = New clsListBoxItem
                    itmNew.Text = lsrc.Items(lsrc.SelectedIndex).Text
                    itmNew.Value = lsrc.Items(lsrc.SelectedIndex).Value
                    .Items.Add(itmNew)
                End If
            End With
        End If
    End Sub
    Private Sub lstChild2Display_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChild2Display.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" Then e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lstChild2Display_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChild2Display.MouseDown
        Me.lstChild2Display.DoDragDrop(Me.lstChild2Display, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Dropping the join, display or additional child link list here removes its selected item,
    ''' which is how a child-side choice is undone.
    ''' </summary>
    Private Sub lstChildFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragDrop
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If (lsrc.Name = "lstChildLink" Or lsrc.Name = "lstChild2Display" Or lsrc.Name = "lstAddChildLink") AndAlso lsrc.SelectedIndex >= 0 Then lsrc.Items.RemoveAt(lsrc.SelectedIndex)
    End Sub
    Private Sub lstChildFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildLink" Or lsrc.Name = "lstChild2Display" Or lsrc.Name = "lstAddChildLink" Then e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lstChildFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildFields.MouseDown
        Me.lstChildFields.DoDragDrop(Me.lstChildFields, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Like lstChild2Display, accepts one join field only and ignores further drops while it holds
    ''' an item.
    ''' </summary>
    Private Sub lstChildLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragDrop
        Dim lsrc As ListBox, itmNew As clsListBoxItem

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" AndAlso lsrc.SelectedIndex >= 0 Then
            With lstChildLink
                If .Items.Count = 0 Then
                    itmNew = New clsListBoxItem
                    itmNew.Text = lsrc.Items(lsrc.SelectedIndex).Text
                    itmNew.Value = lsrc.Items(lsrc.SelectedIndex).Value
                    .Items.Add(itmNew)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Wired to DragEnter, and gives the Copy effect only to drags from lstChildFields.
    ''' </summary>
    Private Sub lstChildLink_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragEnter
        Dim lsrc As ListBox

        lsrc = e.Data.GetData(GetType(ListBox))

        If lsrc.Name = "lstChildFields" Then e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub lstChildLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildLink.MouseDown
        Me.lstChildLink.DoDragDrop(Me.lstChildLink, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Reads the Tab_LinkID of the selected child table. The setter selects the first entry whose
    ''' ItemData equals the value, and an id not in the list leaves the selection as it was.
    ''' </summary>
    Public Property Link_Tab_LinkID() As Long
        Get
            Return cboChildTables.ItemData(cboChildTables.ListIndex)
        End Get
        Set(ByVal value As Long)
            Dim lngIndex As Integer
            For lngIndex = 0 To (cboChildTables.ListCount - 1)
                If cboChildTables.ItemData(lngIndex) = value Then
                    cboChildTables.ListIndex = lngIndex
                    Exit For
                End If
            Next lngIndex
        End Set
    End Property
    Public Property Link() As String
        Get
            Return IIf(chkDispChild.Checked, "Y", "N")
        End Get
        Set(ByVal value As String)
            chkDispChild.Checked = (value = "Y")
            ' Runs the click handler by hand so the enabled state and the child-table selection
            ' follow the assigned value.
            chkDispChild_Click(Me, New System.EventArgs)
        End Set
    End Property
    ''' <summary>
    ''' The getter reads the first item of lstChildLink, so a join field is expected to be present.
    ''' The setter appends a copy of the matching child field, which requires lstChildFields to
    ''' already hold the selected table's columns, and an id that is not listed adds nothing.
    ''' </summary>
    Public Property Link_Col_ID() As Long
        Get
            Return lstChildLink.Items(0).Value
        End Get
        Set(ByVal value As Long)
            Dim i As Integer
            Dim lItem As clsListBoxItem
            For i = 0 To lstChildFields.Items.Count - 1
                If lstChildFields.Items(i).Value = value Then
                    lItem = New clsListBoxItem
                    lItem.Text = lstChildFields.Items(i).Text
                    lItem.Value = lstChildFields.Items(i).Value
                    lstChildLink.Items.Add(lItem)
                    Exit For
                End If
            Next
        End Set
    End Property
    ''' <summary>
    ''' Same lookup as Link_Col_ID, applied to the display field.
    ''' </summary>
    Public Property Link_Disp_Col_ID() As Long
        Get
            Return lstChild2Display.Items(0).Value
        End Get
        Set(ByVal value As Long)
            Dim i As Integer
            Dim lItem As clsListBoxItem
            For i = 0 To lstChildFields.Items.Count - 1
                If lstChildFields.Items(i).Value = value Then
                    lItem = New clsListBoxItem
                    lItem.Text = lstChildFields.Items(i).Text
                    lItem.Value = lstChildFields.Items(i).Value
                    lstChild2Display.Items.Add(lItem)
                    Exit For
                End If
            Next
        End Set
    End Property
    Public Property SLabel() As String
        Get
            Return txtSLabel.Text
        End Get
        Set(ByVal value As String)
            txtSLabel.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the parent table reloads m_arrColumns from RefColumn, ordered by Column_Ref then
    ''' Col_ID. It then lists in lstParentFields each column not marked Reference "Y", the same ones
    ''' LoadAddLink accepts as parent links.
    ''' </summary>
    Public Property ParentTab_LinkID() As Long
        Get
            Return lngParentTab_LinkID
        End Get
        Set(ByVal value As Long)
            lngParentTab_LinkID = value

            Dim i As Integer, intMaxC As Integer
            Dim m_lbItem As clsListBoxItem

            ' Unlike LoadColumns, the list is refilled whenever m_arrColumns comes back as
            ' something, whatever OpenSQL returns.
            objRefCommonDB.OpenSQL("SELECT Col_ID, CName, Reference FROM RefColumn WHERE Tab_LinkID = " & lngParentTab_LinkID & " ORDER BY Column_Ref, Col_ID", m_arrColumns, Nothing, False)

            If Not IsNothing(m_arrColumns) Then
                With lstParentFields
                    .Items.Clear()
                    intMaxC = UBound(m_arrColumns, 1)
                    For i = 0 To intMaxC
                        If Utility.CC(m_arrColumns(i, 2)) <> "Y" Then
                            m_lbItem = New clsListBoxItem

                            m_lbItem.Text = m_arrColumns(i, 1)
                            m_lbItem.Value = m_arrColumns(i, 0)

                            .Items.Add(m_lbItem)
                        End If
                    Next
                End With
            End If

        End Set
    End Property
End Class
