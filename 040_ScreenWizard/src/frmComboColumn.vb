' Lets the user choose a parent column for a combo column of the table in TableNumber, or tick
' auto-link instead. The caller sets objRefCommonDB, TableNumber and Add_Col_ID before showing the
' form, then reads OK2Save and Add_Col_ID once it hides. Form_Load fills two list boxes from
' RefColumn. Dragging from lstParentFields copies a column into lstAddParentLink, and dragging
' back removes it from lstAddParentLink.
Imports CommonDBLayer
Imports TorviLin

Public Class frmComboColumn
    Public objRefCommonDB As clsCommonDBLayer
    Public OK2Save As Boolean
    Public TableNumber As Long
    Public Add_Col_ID As Long

    Private Sub chkCol2Bind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCol2Bind.CheckedChanged
        ' Ticking auto-link disables all manual link controls, and unticking enables them again.
        lstParentFields.Enabled = Not chkCol2Bind.Checked
        lstAddParentLink.Enabled = Not chkCol2Bind.Checked
        Label3.Enabled = Not chkCol2Bind.Checked
        Label4.Enabled = Not chkCol2Bind.Checked
        Panel1.Enabled = Not chkCol2Bind.Checked

        ' Clear link if select auto-link
        If chkCol2Bind.Checked Then lstAddParentLink.Items.Clear()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        OK2Save = False
        Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If dblCSize.Value > 0 Then
            Add_Col_ID = 0
            ' Only the first linked item counts, so Add_Col_ID stays 0 when the link list is
            ' empty.
            If lstAddParentLink.Items.Count >= 1 Then Add_Col_ID = CLng(lstAddParentLink.Items.Item(0).Value)
            OK2Save = True
            Hide()
        Else
            MsgBox("Column size must be greater than zero!", MsgBoxStyle.Exclamation, "Save Error")
        End If
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSQL As String
        Dim avFields As Object = Nothing
        Dim rowcount, rowindex As Integer
        Dim lstitem As clsListBoxItem

        ' The rows come back ordered by Column_Ref and then Col_ID, so both lists keep that order.
        strSQL = "SELECT Col_ID, CName, Reference, CType" & " FROM RefColumn WHERE Tab_LinkID = " & TableNumber & " ORDER BY Column_Ref, Col_ID"

        objRefCommonDB.OpenSQL(strSQL, avFields, vbNullString)

        If Not IsNothing(avFields) Then
            lstParentFields.Items.Clear()
            ' avFields is indexed by row and then by field, with fields 0 to 3 in the SELECT
            ' order, so UBound on dimension 1 gives the last row index.
            rowcount = UBound(avFields, 1)
            ' Load Parent fields only
            For rowindex = 0 To rowcount
                ' A row is listed only when its Reference field gives "Y" and its CType result is
                ' not found in the letter list, where InStr returns 0.
                If CC(avFields(rowindex, 2)) = "Y" And InStr("F|T|L|I|U|O|Z", CC(avFields(rowindex, 3))) = 0 Then
                    lstitem = New clsListBoxItem
                    ' The column already chosen goes into the link list. For example, with
                    ' Add_Col_ID = 17, the row whose Col_ID is 17 goes to lstAddParentLink and
                    ' every other listed row goes to lstParentFields.
                    If Add_Col_ID = avFields(rowindex, 0) Then
                        lstitem.Text = avFields(rowindex, 1) ' Column name
                        lstitem.Value = avFields(rowindex, 0) ' Column ID
                        lstAddParentLink.Items.Add(lstitem) ' Add column name and value to list box
                    Else
                        lstitem.Text = avFields(rowindex, 1) ' Column name
                        lstitem.Value = avFields(rowindex, 0) ' Column ID
                        lstParentFields.Items.Add(lstitem) ' Add column name and value to list box
                    End If
                End If
            Next
        End If

        ' Resetting here makes a close without OK read as a cancel.
        OK2Save = False
    End Sub

    Private Sub lstAddParentLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragDrop
        Dim SourceListBox As ListBox
        Dim lstitem As New clsListBoxItem
        SourceListBox = e.Data.GetData(GetType(ListBox))

        ' Only the first selected item is copied, and it stays in lstParentFields, so repeated
        ' drops can add duplicates.
        If SourceListBox.Name = "lstParentFields" AndAlso SourceListBox.SelectedItems.Count > 0 Then
            With lstAddParentLink
                lstitem = New clsListBoxItem
                lstitem.Text = SourceListBox.SelectedItems(0).Text
                lstitem.Value = SourceListBox.SelectedItems(0).Value
                .Items.Add(lstitem)
            End With
        End If
    End Sub

    Private Sub lstAddParentLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragEnter
        ' The effect is left unset for any other source, so the drop is refused.
        Dim SourceListBox As ListBox = e.Data.GetData(GetType(ListBox))
        ' If source is lstParentFields list box then allow to be copied to lstAddParentLnk
        If SourceListBox.Name = "lstParentFields" Then e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' The whole ListBox is dragged as the data, and the drop handlers read its selected item.
    ''' </summary>
    Private Sub lstAddParentLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAddParentLink.MouseDown
        ' Drag drop list item =  the list box with value
        lstAddParentLink.DoDragDrop(lstAddParentLink, DragDropEffects.Copy)
    End Sub

    Private Sub lstParentFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragDrop
        Dim SourceListBox As ListBox
        Dim lstitem As New clsListBoxItem
        SourceListBox = e.Data.GetData(GetType(ListBox))

        If SourceListBox.Name = "lstAddParentLink" AndAlso SourceListBox.SelectedItems.Count > 0 Then
            ' Dropping back only removes the item from the link list, because it never left
            ' lstParentFields.
            SourceListBox.Items.Remove(SourceListBox.SelectedItems(0))
        End If
    End Sub

    Private Sub lstParentFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragEnter
        Dim SourceListBox As ListBox = e.Data.GetData(GetType(ListBox))
        ' If source is lstAddParentLink list box then allow to be copied to lstParentFields
        If SourceListBox IsNot Nothing AndAlso SourceListBox.Name = "lstAddParentLink" Then e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' The list box is dragged so that lstAddParentLink_DragEnter can check its name.
    ''' </summary>
    Private Sub lstParentFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstParentFields.MouseDown
        ' Drag drop list item =  the list box with value
        lstParentFields.DoDragDrop(lstParentFields, DragDropEffects.Copy)
    End Sub
End Class
