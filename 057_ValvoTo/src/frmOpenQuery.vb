''' <summary>
''' A dialog that lists saved queries for one screen number, reading QueryID and RowID from
''' QBProperties when it loads, and hands the chosen entry back to the parent query builder. Callers
''' must set TableNumber, objQBCommonDB, SearchOnly and QBParent before showing it, because Load and
''' the buttons read them. OK and double-click restore the selected entry into QBParent by its
''' RowID. Delete removes the record and its list item. Rename writes a new QueryID to the row and
''' refreshes the entry.
''' </summary>
Public Class frmOpenQuery

    Public TableNumber As Long
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public SearchOnly As Boolean
    Public QBParent As ctlQueryBuilder

    Private Sub frmOpenQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSearch As String
        Dim varData As Object
        Dim lngUpper As Integer
        Dim lngLoop As Integer
        Dim lstThis As clsListBoxItem

        varData = Nothing
        ' SearchOnly picks both the caption and the QueryType filter: 'S' rows for named searches,
        ' otherwise 'N' or null rows.
        If SearchOnly Then
            Me.Text = "Select a Named Search"
        Else
            Me.Text = "Select a Query"
        End If

        ' Rows with a nonzero QBTemp are left out, and a null QBTemp counts as not temporary.
        strSearch = "SELECT DISTINCT QueryID, RowID FROM QBProperties" & " WHERE ScreenNum = " & CStr(TableNumber) & " AND (QBTemp = 0 OR QBTemp Is Null)"

        If SearchOnly Then
            strSearch = strSearch & " AND QueryType = 'S'"
        Else
            strSearch = strSearch & " AND (QueryType = 'N' OR QueryType Is Null)"
        End If

        strSearch = strSearch & " ORDER BY QueryID"

        ' If OpenSQL fails, the list keeps whatever it held before.
        If objQBCommonDB.OpenSQL(strSearch, varData) Then
            lstQuery.Items.Clear()
            If IsNothing(varData) = False Then
                ' UBound without a dimension gives the first dimension's bound, so the loop runs
                ' once per returned row; column 0 becomes the shown text and column 1 the RowID
                ' value.
                lngUpper = UBound(varData)
                For lngLoop = 0 To lngUpper
                    lstThis = New clsListBoxItem
                    lstThis.Text = varData(lngLoop, 0)
                    lstThis.Value = varData(lngLoop, 1)
                    lstQuery.Items.Add(lstThis)
                Next lngLoop
            End If
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If lstQuery.SelectedItems.Count > 0 Then
            Dim lstThis As clsListBoxItem
            lstThis = lstQuery.SelectedItems(0)
            ' Select and where parts are restored before QueryID is set for the same RowID.
            QBParent.RestoreSelect(lstThis.Value)
            QBParent.RestoreWhere(lstThis.Value)
            QBParent.QueryID(lstThis.Value) = lstThis.Text
            Me.Close()
        Else
            MsgBox("Please Select a Query!", MsgBoxStyle.OkOnly, "Query Builder")
        End If

    End Sub

    Private Sub lstQuery_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstQuery.DoubleClick

        ' Double-click reuses OK's path, so an empty selection shows the same prompt.
        Call cmdOK_Click(sender, e)

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub


    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click

        If lstQuery.SelectedItems.Count > 0 Then
            If lstQuery.SelectedItems.Count > 0 Then
                Dim lstThis As clsListBoxItem
                lstThis = lstQuery.SelectedItems(0)
                If MsgBox("Delete Query - " & lstThis.Text & "?", MsgBoxStyle.YesNo, "Query Builder") = MsgBoxResult.Yes Then
                    ' The stored query is removed before its list item, and answering No changes
                    ' nothing.
                    Call CommonQuery.RemoveQuery(objQBCommonDB, TableNumber, lstThis.Value)
                    lstQuery.Items.Remove(lstThis)
                End If
            End If
        Else
            MsgBox("Please Select a Query!", MsgBoxStyle.OkOnly, "Query Builder")
        End If

    End Sub

    Private Sub cmdRename_Click(sender As Object, e As EventArgs) Handles cmdRename.Click

        If lstQuery.SelectedItems.Count > 0 Then
            If lstQuery.SelectedItems.Count > 0 Then
                Dim lstThis As clsListBoxItem
                lstThis = lstQuery.SelectedItems(0)
                Dim newName = InputBox("New Name:", "Rename: " & lstThis.Text, lstThis.Text)
                ' A blank or whitespace-only name, including the empty result of cancelling the
                ' InputBox, leaves everything unchanged.
                If Len(Trim(newName)) > 0 Then
                    lstThis.Text = newName
                    Dim sql As String = "UPDATE QBProperties SET QueryID = '" & ApConv(newName) & "'" & " WHERE RowID = " & lstThis.Value
                    objQBCommonDB.ExecuteSQL(sql)
                    ' Putting the item back at its index makes the list box show the new text.
                    lstQuery.Items(lstQuery.SelectedIndex) = lstThis
                End If
            End If
        Else
            MsgBox("Please Select a Query!", MsgBoxStyle.OkOnly, "Query Builder")
        End If
    End Sub

End Class
